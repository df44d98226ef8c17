/*
 * Drives two cameras, A and B, through one COM camera object from a Windows Forms window. Each
 * half of the form connects a camera by number, reads and writes its frame format and image
 * properties, runs a live preview, and takes and saves a single snapshot, while Sync Snaps
 * captures one frame from both cameras together. Per-camera state lives in two-element arrays
 * where index 0 is camera A and index 1 is camera B, and each A/B button handler passes a bool to
 * a shared method that maps it to that index. Settings flow from the text boxes into the arrays
 * and on to the camera in CameraUpdate, and back from the camera in CameraRefresh; preview and
 * both snapshot paths call CameraUpdate first. Two thread-pool timers poll the luminance and frame
 * count stored through the public setters every 500 ms and marshal them onto the UI thread.
 */
using System;
using System.Drawing;
using System.Threading;
using LUCAMAPICOMLib;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace SyncSnapsCS
{
	/// <summary>
	/// Summary description for FormMain.
	/// </summary>
	public class FormMain : System.Windows.Forms.Form
	{
		/// <summary>
		/// Designer-created controls; the A and B sets mirror each other, start disabled apart from
		/// the camera number and Connect button, and are switched as a group by CameraConnect.
		/// </summary>
		private System.Windows.Forms.GroupBox groupBoxCameraA;
		private System.Windows.Forms.Label labelCameraA;
		private System.Windows.Forms.TextBox textBoxCameraA;
		private System.Windows.Forms.Button buttonConnectA;
		private System.Windows.Forms.TextBox textBoxWidthA;
		private System.Windows.Forms.Label labelWidthA;
		private System.Windows.Forms.TextBox textBoxHeightA;
		private System.Windows.Forms.Label labelHeightA;
		private System.Windows.Forms.TextBox textBoxXOffsetA;
		private System.Windows.Forms.Label labelXOffsetA;
		private System.Windows.Forms.TextBox textBoxYOffsetA;
		private System.Windows.Forms.Label labelYOffsetA;
		private System.Windows.Forms.TextBox textBoxSubXA;
		private System.Windows.Forms.Label labelSubXA;
		private System.Windows.Forms.TextBox textBoxSubYA;
		private System.Windows.Forms.Label labelSubYA;
		private System.Windows.Forms.RadioButton radioButton8BitsA;
		private System.Windows.Forms.RadioButton radioButton16BitsA;
		private System.Windows.Forms.Button buttonPreviewA;
		private System.Windows.Forms.Button buttonSnapshotA;
		private System.Windows.Forms.CheckBox checkBoxBinningA;
		private System.Windows.Forms.TextBox textBoxGainA;
		private System.Windows.Forms.Label labelGainA;
		private System.Windows.Forms.TextBox textBoxExposureA;
		private System.Windows.Forms.Label labelExposureA;
		private System.Windows.Forms.Button buttonUpdateA;
		private System.Windows.Forms.Button buttonRefreshA;
		private System.Windows.Forms.TextBox textBoxBrightnessA;
		private System.Windows.Forms.Label labelBrightnessA;
		private System.Windows.Forms.Button buttonVideoPropsA;
		private System.Windows.Forms.Label labelFrameCountTitleA;
		private System.Windows.Forms.Label labelFrameCountA;
		private System.Windows.Forms.Label labelPreviewLuminanceTitleA;
		private System.Windows.Forms.Label labelPreviewLuminanceA;
		private System.Windows.Forms.Label labelSnapshotLuminanceTitleA;
		private System.Windows.Forms.Label labelSnapshotLuminanceA;
		private System.Windows.Forms.GroupBox groupBoxCameraB;
		private System.Windows.Forms.Label labelSnapshotLuminanceB;
		private System.Windows.Forms.Label labelSnapshotLuminanceTitleB;
		private System.Windows.Forms.Label labelPreviewLuminanceB;
		private System.Windows.Forms.Label labelPreviewLuminanceTitleB;
		private System.Windows.Forms.TextBox textBoxSaturationA;
		private System.Windows.Forms.Label labelSaturationA;
		private System.Windows.Forms.TextBox textBoxHueA;
		private System.Windows.Forms.Label labelHueA;
		private System.Windows.Forms.TextBox textBoxGammaA;
		private System.Windows.Forms.Label labelGammaA;
		private System.Windows.Forms.TextBox textBoxContrastA;
		private System.Windows.Forms.Label labelContrastA;
		private System.Windows.Forms.TextBox textBoxSaturationB;
		private System.Windows.Forms.Label labelSaturationB;
		private System.Windows.Forms.TextBox textBoxHueB;
		private System.Windows.Forms.Label labelHueB;
		private System.Windows.Forms.TextBox textBoxGammaB;
		private System.Windows.Forms.Label labelGammaB;
		private System.Windows.Forms.TextBox textBoxContrastB;
		private System.Windows.Forms.Label labelContrastB;
		private System.Windows.Forms.Label labelFrameCountB;
		private System.Windows.Forms.Label labelFrameCountTitleB;
		private System.Windows.Forms.Button buttonVideoPropsB;
		private System.Windows.Forms.TextBox textBoxBrightnessB;
		private System.Windows.Forms.TextBox textBoxGainB;
		private System.Windows.Forms.TextBox textBoxExposureB;
		private System.Windows.Forms.RadioButton radioButton8BitsB;
		private System.Windows.Forms.TextBox textBoxSubYB;
		private System.Windows.Forms.TextBox textBoxSubXB;
		private System.Windows.Forms.TextBox textBoxYOffsetB;
		private System.Windows.Forms.TextBox textBoxXOffsetB;
		private System.Windows.Forms.TextBox textBoxHeightB;
		private System.Windows.Forms.TextBox textBoxWidthB;
		private System.Windows.Forms.TextBox textBoxCameraB;
		private System.Windows.Forms.Label labelBrightnessB;
		private System.Windows.Forms.Label labelGainB;
		private System.Windows.Forms.Label labelExposureB;
		private System.Windows.Forms.Button buttonUpdateB;
		private System.Windows.Forms.Button buttonRefreshB;
		private System.Windows.Forms.CheckBox checkBoxBinningB;
		private System.Windows.Forms.Button buttonSnapshotB;
		private System.Windows.Forms.Button buttonPreviewB;
		private System.Windows.Forms.RadioButton radioButton16BitsB;
		private System.Windows.Forms.Label labelSubYB;
		private System.Windows.Forms.Label labelSubXB;
		private System.Windows.Forms.Label labelYOffsetB;
		private System.Windows.Forms.Label labelXOffsetB;
		private System.Windows.Forms.Label labelHeightB;
		private System.Windows.Forms.Label labelWidthB;
		private System.Windows.Forms.Button buttonConnectB;
		private System.Windows.Forms.Label labelCameraB;
		private System.Windows.Forms.Button buttonSyncSnapsA;
		private System.Windows.Forms.Button buttonSyncSnapsB;

		/// <summary>
		/// One timer per camera, created in the constructor and disposed first in Dispose so no new
		/// ticks are queued while the cameras are being shut down.
		/// </summary>
		private TimerCallback timeCBA;
		private System.Threading.Timer timerA;
		private TimerCallback timeCBB;
		private System.Threading.Timer timerB;
		/// <summary>
		/// Context integers handed by reference when the preview, streaming and snapshot callbacks
		/// are registered. Each field is shared by both cameras and is reassigned on every
		/// registration: 1 for camera A and 0 for camera B, because Convert.ToInt32 turns true into
		/// 1 and false into 0.
		/// </summary>
		private int contextStreamC = 0;
		private int contextSnapC = 0;
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Write-only entry points into the per-camera luminance arrays, index 0 for A and 1 for B.
		/// Within this class these setters are the only writers; TakeSnapshot and the timer
		/// callbacks read the values back.
		/// </summary>
		public long SnapshotLumA
		{
			set { snapshotLum[0] = value; }
		}
		public long SnapshotLumB
		{
			set { snapshotLum[1] = value; }
		}
		public long StreamingLumA
		{
			set { streamingLum[0] = value; }
		}
		public long StreamingLumB
		{
			set { streamingLum[1] = value; }
		}
		/// <summary>
		/// Frame counts for each camera; the timer callbacks read iFrameCount directly rather than
		/// through these properties.
		/// </summary>
		public long FrameCountA
		{
			get { return iFrameCount[0];  }
			set { iFrameCount[0] = value; }
		}
		public long FrameCountB
		{
			get { return iFrameCount[1]; }
			set { iFrameCount[1] = value; }
		}
		/// <summary>
		/// Runs on the UI thread through Invoke from UpdatePreviewLumA and writes both labels
		/// together. The Visible check skips the label writes while the form is hidden.
		/// </summary>
		public void SetStreamingPreviewA(long lum, long lCount)
		{
			if (this.Visible)
			{
				labelPreviewLuminanceA.Text = lum.ToString();
				labelFrameCountA.Text = lCount.ToString();
			}
		}
		public void SetStreamingPreviewB(long lum, long lCount)
		{
			if (this.Visible)
			{
				labelPreviewLuminanceB.Text = lum.ToString();
				labelFrameCountB.Text = lCount.ToString();
			}
		}
		/// <summary>
		/// Timer callback for camera A, run on a thread-pool thread every 500 ms. It does nothing
		/// unless A is previewing and the form is visible. Otherwise it boxes the current luminance
		/// and frame count into an argument array, and Invoke blocks this thread until
		/// SetStreamingPreviewA has run on the UI thread with those two values, so both labels show
		/// numbers read at the same tick.
		/// </summary>
		public void UpdatePreviewLumA(Object state)
		{
			if ((Previewing[0] == true) && (this.Visible == true))
			{
				UpdateFormCtrl updatePreviewLum;
				object[] frameData;

				updatePreviewLum = new UpdateFormCtrl(SetStreamingPreviewA);
				frameData = new object[2];

				frameData[0] = streamingLum[0];
				frameData[1] = iFrameCount[0];

				// The form may close between the check above and this call.
				try
				{
					this.Invoke(updatePreviewLum, frameData);
				}
				catch (InvalidOperationException)
				{
				}
			}
		}
		/// <summary>
		/// Same as UpdatePreviewLumA for index 1 and camera B's labels; an
		/// InvalidOperationException from Invoke is swallowed in the same way.
		/// </summary>
		public void UpdatePreviewLumB(Object state)
		{
			if ((Previewing[1] == true) && (this.Visible == true))
			{
				UpdateFormCtrl updatePreviewLum;
				object[] frameData;

				updatePreviewLum = new UpdateFormCtrl(SetStreamingPreviewB);
				frameData = new object[2];

				frameData[0] = streamingLum[1];
				frameData[1] = iFrameCount[1];
				try
				{
					this.Invoke(updatePreviewLum, frameData);
				}
				catch (InvalidOperationException)
				{
				}
			}
		}
		/// <summary>
		/// These write labels without Invoke, so callers must already be on the UI thread.
		/// </summary>
		public void UpdateSnapshotLumA(long lum)
		{
			labelSnapshotLuminanceA.Text = lum.ToString();
		}
		public void UpdateSnapshotLumB(long lum)
		{
			labelSnapshotLuminanceB.Text = lum.ToString();
		}

		//Private variables
		private LuCamRGBPreviewCallback[] rgbPreviewCallback = new LuCamRGBPreviewCallback[2];
		/// <summary>
		/// Callback objects are created once per camera in the constructor and reused on every
		/// preview start. The ids returned when they are registered are kept in
		/// iRGBPreviewCallbackId and iStreamingCallbackId so that exactly that registration can be
		/// removed when preview stops.
		/// </summary>
		private LuCamStreamingCallback[] streamingCallback = new LuCamStreamingCallback[2];
		/// <summary>
		/// One COM object serves both cameras; every call selects the camera by the handle stored
		/// in hCamera.
		/// </summary>
		private lucamCOMClass LucamCamera = new lucamCOMClass();
		private LUCAM_FRAME_FORMAT_COM[] FrameFormat = new LUCAM_FRAME_FORMAT_COM[2];
		private LUCAM_SNAPSHOT_COM[] LucamSnapshot = new LUCAM_SNAPSHOT_COM[2];
		/// <summary>
		/// Sized in CameraConnect to the camera count reported at the moment of connecting.
		/// </summary>
		private LUCAM_VERSION_COM[] LucamVersion;
		private bool[] Connected = new bool[2];
		private bool[] Previewing = new bool[2];
		private float[] FrameRate = new float[2];
		/// <summary>
		/// Handles returned by CameraOpen; CameraConnect treats 0 as a failed open.
		/// </summary>
		private int[] hCamera = new System.Int32[2];
		private float[] Exposure = new System.Single[2];
		private float[] Gain = new System.Single[2];
		private float[] Brightness = new System.Single[2];
		private float[] Contrast = new System.Single[2];
		private float[] Gamma = new System.Single[2];
		private float[] Hue = new System.Single[2];
		private float[] Saturation = new System.Single[2];
		/// <summary>
		/// Unmanaged buffers for single snapshots, owned per camera: allocated in TakeSnapshot,
		/// freed and reallocated on that camera's next snapshot, and freed in Dispose. IntPtr.Zero
		/// marks an empty slot, which is what the frees check before releasing.
		/// </summary>
		private IntPtr[] FrameBuffer = new System.IntPtr[2];
		private IntPtr[] RgbFrame = new System.IntPtr[2];
		private int[] iRGBPreviewCallbackId = new int[2];
		private int[] iStreamingCallbackId = new int[2];
		/// <summary>
		/// -1 means no snapshot callback is registered; set in the constructor and checked before
		/// removal in TakeSnapshot and Dispose.
		/// </summary>
		private int[] iSnapshotCallbackId = new int[2];
		private long[] streamingLum = new long[2];
		private long[] snapshotLum = new long[2];
		private long[] iFrameCount = new long[2];

		/// <summary>
		/// Sets both cameras to disconnected with no preview and no snapshot callback, builds the
		/// per-camera callback objects, then starts both polling timers.
		/// </summary>
		public FormMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			for(int i=0; i<2; i++){
				this.Connected[i] = false;
				this.Previewing[i] = false;
				iSnapshotCallbackId[i] = -1;
				rgbPreviewCallback[i] = new LuCamRGBPreviewCallback();
				streamingCallback[i] = new LuCamStreamingCallback(this);
			}

			timeCBA = new TimerCallback(UpdatePreviewLumA);
			// Due time 0 starts ticking at once; until a camera previews, each tick returns
			// immediately.
			timerA = new System.Threading.Timer(timeCBA, null, 0, 500);
			timeCBB = new TimerCallback(UpdatePreviewLumB);
			timerB = new System.Threading.Timer(timeCBB, null, 0, 500 );
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Teardown per camera, in order: free the snapshot buffers, stop any preview (which
			// removes its callbacks), remove the snapshot callback, then close the camera.
			// CameraPreview and CameraConnect are toggles, so each is called only when its flag
			// shows the on state, which makes the call turn that state off.
			if( disposing )
			{
				//Stop timers
				timerA.Dispose();
				timerB.Dispose();

				// Both cameras go through the same steps in turn, index 0 as camera A and index 1
				// as camera B.
				for(int i=0; i<2; i++){
					if (this.FrameBuffer[i] != IntPtr.Zero)
					{
						System.Runtime.InteropServices.Marshal.FreeHGlobal(this.FrameBuffer[i]);
						this.FrameBuffer[i] = IntPtr.Zero;
					}
					if (this.RgbFrame[i] != IntPtr.Zero)
					{
						System.Runtime.InteropServices.Marshal.FreeHGlobal(this.RgbFrame[i]);
						this.RgbFrame[i] = IntPtr.Zero;
					}
					if (this.Previewing[i]==true)
					{
						// Preview mode off if on
						if(i==0)
							CameraPreview(true) ;
						else
							CameraPreview(false) ;
					}
					if (this.iSnapshotCallbackId[i] >= 0)
					{
						// Turn off the snapshot callback
						if (!LucamCamera.RemoveSnapshotCallback(this.hCamera[i], this.iSnapshotCallbackId[i]))
						{
							MessageBox.Show("Unable to remove snapshot callback");
						}
					}
					if (this.Connected[i]==true)
					{
						if(i==0)
							CameraConnect(true);
						else
							CameraConnect(false);
					}
				}
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
			this.labelCameraA = new System.Windows.Forms.Label();
			this.textBoxCameraA = new System.Windows.Forms.TextBox();
			this.buttonConnectA = new System.Windows.Forms.Button();
			this.textBoxWidthA = new System.Windows.Forms.TextBox();
			this.labelWidthA = new System.Windows.Forms.Label();
			this.textBoxHeightA = new System.Windows.Forms.TextBox();
			this.labelHeightA = new System.Windows.Forms.Label();
			this.textBoxXOffsetA = new System.Windows.Forms.TextBox();
			this.labelXOffsetA = new System.Windows.Forms.Label();
			this.textBoxYOffsetA = new System.Windows.Forms.TextBox();
			this.labelYOffsetA = new System.Windows.Forms.Label();
			this.textBoxSubXA = new System.Windows.Forms.TextBox();
			this.labelSubXA = new System.Windows.Forms.Label();
			this.textBoxSubYA = new System.Windows.Forms.TextBox();
			this.labelSubYA = new System.Windows.Forms.Label();
			this.radioButton8BitsA = new System.Windows.Forms.RadioButton();
			this.radioButton16BitsA = new System.Windows.Forms.RadioButton();
			this.buttonPreviewA = new System.Windows.Forms.Button();
			this.buttonSnapshotA = new System.Windows.Forms.Button();
			this.checkBoxBinningA = new System.Windows.Forms.CheckBox();
			this.buttonUpdateA = new System.Windows.Forms.Button();
			this.buttonRefreshA = new System.Windows.Forms.Button();
			this.textBoxGainA = new System.Windows.Forms.TextBox();
			this.labelGainA = new System.Windows.Forms.Label();
			this.textBoxExposureA = new System.Windows.Forms.TextBox();
			this.labelExposureA = new System.Windows.Forms.Label();
			this.textBoxBrightnessA = new System.Windows.Forms.TextBox();
			this.labelBrightnessA = new System.Windows.Forms.Label();
			this.buttonVideoPropsA = new System.Windows.Forms.Button();
			this.labelFrameCountTitleA = new System.Windows.Forms.Label();
			this.labelFrameCountA = new System.Windows.Forms.Label();
			this.textBoxContrastA = new System.Windows.Forms.TextBox();
			this.labelContrastA = new System.Windows.Forms.Label();
			this.textBoxGammaA = new System.Windows.Forms.TextBox();
			this.labelGammaA = new System.Windows.Forms.Label();
			this.textBoxHueA = new System.Windows.Forms.TextBox();
			this.labelHueA = new System.Windows.Forms.Label();
			this.textBoxSaturationA = new System.Windows.Forms.TextBox();
			this.labelSaturationA = new System.Windows.Forms.Label();
			this.labelPreviewLuminanceTitleA = new System.Windows.Forms.Label();
			this.labelPreviewLuminanceA = new System.Windows.Forms.Label();
			this.labelSnapshotLuminanceTitleA = new System.Windows.Forms.Label();
			this.labelSnapshotLuminanceA = new System.Windows.Forms.Label();
			this.groupBoxCameraA = new System.Windows.Forms.GroupBox();
			this.buttonSyncSnapsA = new System.Windows.Forms.Button();
			this.groupBoxCameraB = new System.Windows.Forms.GroupBox();
			this.buttonSyncSnapsB = new System.Windows.Forms.Button();
			this.labelSnapshotLuminanceB = new System.Windows.Forms.Label();
			this.labelSnapshotLuminanceTitleB = new System.Windows.Forms.Label();
			this.labelPreviewLuminanceB = new System.Windows.Forms.Label();
			this.labelPreviewLuminanceTitleB = new System.Windows.Forms.Label();
			this.textBoxSaturationB = new System.Windows.Forms.TextBox();
			this.labelSaturationB = new System.Windows.Forms.Label();
			this.textBoxHueB = new System.Windows.Forms.TextBox();
			this.labelHueB = new System.Windows.Forms.Label();
			this.textBoxGammaB = new System.Windows.Forms.TextBox();
			this.labelGammaB = new System.Windows.Forms.Label();
			this.textBoxContrastB = new System.Windows.Forms.TextBox();
			this.labelContrastB = new System.Windows.Forms.Label();
			this.labelFrameCountB = new System.Windows.Forms.Label();
			this.labelFrameCountTitleB = new System.Windows.Forms.Label();
			this.buttonVideoPropsB = new System.Windows.Forms.Button();
			this.textBoxBrightnessB = new System.Windows.Forms.TextBox();
			this.textBoxGainB = new System.Windows.Forms.TextBox();
			this.textBoxExposureB = new System.Windows.Forms.TextBox();
			this.radioButton8BitsB = new System.Windows.Forms.RadioButton();
			this.textBoxSubYB = new System.Windows.Forms.TextBox();
			this.textBoxSubXB = new System.Windows.Forms.TextBox();
			this.textBoxYOffsetB = new System.Windows.Forms.TextBox();
			this.textBoxXOffsetB = new System.Windows.Forms.TextBox();
			this.textBoxHeightB = new System.Windows.Forms.TextBox();
			this.textBoxWidthB = new System.Windows.Forms.TextBox();
			this.textBoxCameraB = new System.Windows.Forms.TextBox();
			this.labelBrightnessB = new System.Windows.Forms.Label();
			this.labelGainB = new System.Windows.Forms.Label();
			this.labelExposureB = new System.Windows.Forms.Label();
			this.buttonUpdateB = new System.Windows.Forms.Button();
			this.buttonRefreshB = new System.Windows.Forms.Button();
			this.checkBoxBinningB = new System.Windows.Forms.CheckBox();
			this.buttonSnapshotB = new System.Windows.Forms.Button();
			this.buttonPreviewB = new System.Windows.Forms.Button();
			this.radioButton16BitsB = new System.Windows.Forms.RadioButton();
			this.labelSubYB = new System.Windows.Forms.Label();
			this.labelSubXB = new System.Windows.Forms.Label();
			this.labelYOffsetB = new System.Windows.Forms.Label();
			this.labelXOffsetB = new System.Windows.Forms.Label();
			this.labelHeightB = new System.Windows.Forms.Label();
			this.labelWidthB = new System.Windows.Forms.Label();
			this.buttonConnectB = new System.Windows.Forms.Button();
			this.labelCameraB = new System.Windows.Forms.Label();
			groupBoxCameraA.SuspendLayout();
			groupBoxCameraB.SuspendLayout();
			this.SuspendLayout();
			// 
			// labelCameraA
			// 
			this.labelCameraA.Location = new System.Drawing.Point(7, 18);
			this.labelCameraA.Name = "labelCameraA";
			this.labelCameraA.Size = new System.Drawing.Size(44, 16);
			this.labelCameraA.TabIndex = 0;
			this.labelCameraA.Text = "Camera";
			// 
			// textBoxCameraA
			// 
			this.textBoxCameraA.Location = new System.Drawing.Point(71, 16);
			this.textBoxCameraA.Name = "textBoxCameraA";
			this.textBoxCameraA.Size = new System.Drawing.Size(44, 20);
			this.textBoxCameraA.TabIndex = 1;
			this.textBoxCameraA.Text = "1";
			// 
			// buttonConnectA
			// 
			this.buttonConnectA.Location = new System.Drawing.Point(123, 13);
			this.buttonConnectA.Name = "buttonConnectA";
			this.buttonConnectA.Size = new System.Drawing.Size(75, 23);
			this.buttonConnectA.TabIndex = 2;
			this.buttonConnectA.Text = "Connect";
			this.buttonConnectA.Click += new System.EventHandler(this.buttonConnectA_Click);
			// 
			// textBoxWidthA
			// 
			this.textBoxWidthA.Enabled = false;
			this.textBoxWidthA.Location = new System.Drawing.Point(71, 69);
			this.textBoxWidthA.Name = "textBoxWidthA";
			this.textBoxWidthA.Size = new System.Drawing.Size(44, 20);
			this.textBoxWidthA.TabIndex = 4;
			// 
			// labelWidthA
			// 
			this.labelWidthA.Enabled = false;
			this.labelWidthA.Location = new System.Drawing.Point(7, 71);
			this.labelWidthA.Name = "labelWidthA";
			this.labelWidthA.Size = new System.Drawing.Size(56, 16);
			this.labelWidthA.TabIndex = 3;
			this.labelWidthA.Text = "Width";
			// 
			// textBoxHeightA
			// 
			this.textBoxHeightA.Enabled = false;
			this.textBoxHeightA.Location = new System.Drawing.Point(183, 69);
			this.textBoxHeightA.Name = "textBoxHeightA";
			this.textBoxHeightA.Size = new System.Drawing.Size(44, 20);
			this.textBoxHeightA.TabIndex = 6;
			// 
			// labelHeightA
			// 
			this.labelHeightA.Enabled = false;
			this.labelHeightA.Location = new System.Drawing.Point(123, 71);
			this.labelHeightA.Name = "labelHeightA";
			this.labelHeightA.Size = new System.Drawing.Size(56, 16);
			this.labelHeightA.TabIndex = 5;
			this.labelHeightA.Text = "Height";
			// 
			// textBoxXOffsetA
			// 
			this.textBoxXOffsetA.Enabled = false;
			this.textBoxXOffsetA.Location = new System.Drawing.Point(71, 93);
			this.textBoxXOffsetA.Name = "textBoxXOffsetA";
			this.textBoxXOffsetA.Size = new System.Drawing.Size(44, 20);
			this.textBoxXOffsetA.TabIndex = 8;
			// 
			// labelXOffsetA
			// 
			this.labelXOffsetA.Enabled = false;
			this.labelXOffsetA.Location = new System.Drawing.Point(7, 97);
			this.labelXOffsetA.Name = "labelXOffsetA";
			this.labelXOffsetA.Size = new System.Drawing.Size(56, 16);
			this.labelXOffsetA.TabIndex = 7;
			this.labelXOffsetA.Text = "X Offset";
			// 
			// textBoxYOffsetA
			// 
			this.textBoxYOffsetA.Enabled = false;
			this.textBoxYOffsetA.Location = new System.Drawing.Point(183, 93);
			this.textBoxYOffsetA.Name = "textBoxYOffsetA";
			this.textBoxYOffsetA.Size = new System.Drawing.Size(44, 20);
			this.textBoxYOffsetA.TabIndex = 10;
			// 
			// labelYOffsetA
			// 
			this.labelYOffsetA.Enabled = false;
			this.labelYOffsetA.Location = new System.Drawing.Point(123, 97);
			this.labelYOffsetA.Name = "labelYOffsetA";
			this.labelYOffsetA.Size = new System.Drawing.Size(56, 16);
			this.labelYOffsetA.TabIndex = 9;
			this.labelYOffsetA.Text = "Y Offset";
			// 
			// textBoxSubXA
			// 
			this.textBoxSubXA.Enabled = false;
			this.textBoxSubXA.Location = new System.Drawing.Point(71, 117);
			this.textBoxSubXA.Name = "textBoxSubXA";
			this.textBoxSubXA.Size = new System.Drawing.Size(44, 20);
			this.textBoxSubXA.TabIndex = 12;
			// 
			// labelSubXA
			// 
			this.labelSubXA.Enabled = false;
			this.labelSubXA.Location = new System.Drawing.Point(7, 121);
			this.labelSubXA.Name = "labelSubXA";
			this.labelSubXA.Size = new System.Drawing.Size(56, 16);
			this.labelSubXA.TabIndex = 11;
			this.labelSubXA.Text = "Sub/Bin X";
			// 
			// textBoxSubYA
			// 
			this.textBoxSubYA.Enabled = false;
			this.textBoxSubYA.Location = new System.Drawing.Point(183, 117);
			this.textBoxSubYA.Name = "textBoxSubYA";
			this.textBoxSubYA.Size = new System.Drawing.Size(44, 20);
			this.textBoxSubYA.TabIndex = 14;
			// 
			// labelSubYA
			// 
			this.labelSubYA.Enabled = false;
			this.labelSubYA.Location = new System.Drawing.Point(123, 121);
			this.labelSubYA.Name = "labelSubYA";
			this.labelSubYA.Size = new System.Drawing.Size(56, 16);
			this.labelSubYA.TabIndex = 13;
			this.labelSubYA.Text = "Sub/Bin Y";
			// 
			// radioButton8BitsA
			// 
			this.radioButton8BitsA.Checked = true;
			this.radioButton8BitsA.Enabled = false;
			this.radioButton8BitsA.Location = new System.Drawing.Point(7, 137);
			this.radioButton8BitsA.Name = "radioButton8BitsA";
			this.radioButton8BitsA.Size = new System.Drawing.Size(64, 24);
			this.radioButton8BitsA.TabIndex = 15;
			this.radioButton8BitsA.TabStop = true;
			this.radioButton8BitsA.Text = "8 bits";
			// 
			// radioButton16BitsA
			// 
			this.radioButton16BitsA.Enabled = false;
			this.radioButton16BitsA.Location = new System.Drawing.Point(83, 137);
			this.radioButton16BitsA.Name = "radioButton16BitsA";
			this.radioButton16BitsA.Size = new System.Drawing.Size(64, 24);
			this.radioButton16BitsA.TabIndex = 16;
			this.radioButton16BitsA.Text = "16 Bits";
			// 
			// buttonPreviewA
			// 
			this.buttonPreviewA.Enabled = false;
			this.buttonPreviewA.Location = new System.Drawing.Point(239, 43);
			this.buttonPreviewA.Name = "buttonPreviewA";
			this.buttonPreviewA.Size = new System.Drawing.Size(75, 23);
			this.buttonPreviewA.TabIndex = 17;
			this.buttonPreviewA.Text = "Preview";
			this.buttonPreviewA.Click += new System.EventHandler(this.buttonPreviewA_Click);
			// 
			// buttonSnapshotA
			// 
			this.buttonSnapshotA.Enabled = false;
			this.buttonSnapshotA.Location = new System.Drawing.Point(239, 74);
			this.buttonSnapshotA.Name = "buttonSnapshotA";
			this.buttonSnapshotA.Size = new System.Drawing.Size(75, 23);
			this.buttonSnapshotA.TabIndex = 18;
			this.buttonSnapshotA.Text = "Snapshot";
			this.buttonSnapshotA.Click += new System.EventHandler(this.buttonSnapshotA_Click);
			// 
			// checkBoxBinningA
			// 
			this.checkBoxBinningA.Enabled = false;
			this.checkBoxBinningA.Location = new System.Drawing.Point(163, 137);
			this.checkBoxBinningA.Name = "checkBoxBinningA";
			this.checkBoxBinningA.Size = new System.Drawing.Size(64, 24);
			this.checkBoxBinningA.TabIndex = 19;
			this.checkBoxBinningA.Text = "Binning";
			// 
			// buttonUpdateA
			// 
			this.buttonUpdateA.Enabled = false;
			this.buttonUpdateA.Location = new System.Drawing.Point(239, 167);
			this.buttonUpdateA.Name = "buttonUpdateA";
			this.buttonUpdateA.Size = new System.Drawing.Size(75, 23);
			this.buttonUpdateA.TabIndex = 21;
			this.buttonUpdateA.Text = "Update";
			this.buttonUpdateA.Click += new System.EventHandler(this.buttonUpdateA_Click);
			// 
			// buttonRefreshA
			// 
			this.buttonRefreshA.Enabled = false;
			this.buttonRefreshA.Location = new System.Drawing.Point(239, 136);
			this.buttonRefreshA.Name = "buttonRefreshA";
			this.buttonRefreshA.Size = new System.Drawing.Size(75, 23);
			this.buttonRefreshA.TabIndex = 20;
			this.buttonRefreshA.Text = "Refresh";
			this.buttonRefreshA.Click += new System.EventHandler(this.buttonRefreshA_Click);
			// 
			// textBoxGainA
			// 
			this.textBoxGainA.Enabled = false;
			this.textBoxGainA.Location = new System.Drawing.Point(183, 45);
			this.textBoxGainA.Name = "textBoxGainA";
			this.textBoxGainA.Size = new System.Drawing.Size(44, 20);
			this.textBoxGainA.TabIndex = 25;
			// 
			// labelGainA
			// 
			this.labelGainA.Enabled = false;
			this.labelGainA.Location = new System.Drawing.Point(123, 49);
			this.labelGainA.Name = "labelGainA";
			this.labelGainA.Size = new System.Drawing.Size(56, 16);
			this.labelGainA.TabIndex = 24;
			this.labelGainA.Text = "Gain";
			// 
			// textBoxExposureA
			// 
			this.textBoxExposureA.Enabled = false;
			this.textBoxExposureA.Location = new System.Drawing.Point(71, 45);
			this.textBoxExposureA.Name = "textBoxExposureA";
			this.textBoxExposureA.Size = new System.Drawing.Size(44, 20);
			this.textBoxExposureA.TabIndex = 23;
			// 
			// labelExposureA
			// 
			this.labelExposureA.Enabled = false;
			this.labelExposureA.Location = new System.Drawing.Point(7, 48);
			this.labelExposureA.Name = "labelExposureA";
			this.labelExposureA.Size = new System.Drawing.Size(56, 16);
			this.labelExposureA.TabIndex = 22;
			this.labelExposureA.Text = "Exposure";
			// 
			// textBoxBrightnessA
			// 
			this.textBoxBrightnessA.Enabled = false;
			this.textBoxBrightnessA.Location = new System.Drawing.Point(71, 166);
			this.textBoxBrightnessA.Name = "textBoxBrightnessA";
			this.textBoxBrightnessA.Size = new System.Drawing.Size(44, 20);
			this.textBoxBrightnessA.TabIndex = 27;
			// 
			// labelBrightnessA
			// 
			this.labelBrightnessA.Enabled = false;
			this.labelBrightnessA.Location = new System.Drawing.Point(7, 170);
			this.labelBrightnessA.Name = "labelBrightnessA";
			this.labelBrightnessA.Size = new System.Drawing.Size(60, 16);
			this.labelBrightnessA.TabIndex = 26;
			this.labelBrightnessA.Text = "Brightness";
			// 
			// buttonVideoPropsA
			// 
			this.buttonVideoPropsA.Enabled = false;
			this.buttonVideoPropsA.Location = new System.Drawing.Point(139, 218);
			this.buttonVideoPropsA.Name = "buttonVideoPropsA";
			this.buttonVideoPropsA.Size = new System.Drawing.Size(176, 23);
			this.buttonVideoPropsA.TabIndex = 28;
			this.buttonVideoPropsA.Text = "Display video properties...";
			this.buttonVideoPropsA.Click += new System.EventHandler(this.buttonVideoPropsA_Click);
			// 
			// labelFrameCountTitleA
			// 
			this.labelFrameCountTitleA.Location = new System.Drawing.Point(7, 250);
			this.labelFrameCountTitleA.Name = "labelFrameCountTitleA";
			this.labelFrameCountTitleA.Size = new System.Drawing.Size(72, 16);
			this.labelFrameCountTitleA.TabIndex = 29;
			this.labelFrameCountTitleA.Text = "Frame count:";
			// 
			// labelFrameCountA
			// 
			this.labelFrameCountA.Location = new System.Drawing.Point(122, 246);
			this.labelFrameCountA.Name = "labelFrameCountA";
			this.labelFrameCountA.Size = new System.Drawing.Size(58, 16);
			this.labelFrameCountA.TabIndex = 30;
			// 
			// textBoxContrastA
			// 
			this.textBoxContrastA.Enabled = false;
			this.textBoxContrastA.Location = new System.Drawing.Point(71, 192);
			this.textBoxContrastA.Name = "textBoxContrastA";
			this.textBoxContrastA.Size = new System.Drawing.Size(44, 20);
			this.textBoxContrastA.TabIndex = 32;
			// 
			// labelContrastA
			// 
			this.labelContrastA.Enabled = false;
			this.labelContrastA.Location = new System.Drawing.Point(7, 196);
			this.labelContrastA.Name = "labelContrastA";
			this.labelContrastA.Size = new System.Drawing.Size(60, 16);
			this.labelContrastA.TabIndex = 31;
			this.labelContrastA.Text = "Contrast";
			// 
			// textBoxGammaA
			// 
			this.textBoxGammaA.Enabled = false;
			this.textBoxGammaA.Location = new System.Drawing.Point(71, 218);
			this.textBoxGammaA.Name = "textBoxGammaA";
			this.textBoxGammaA.Size = new System.Drawing.Size(44, 20);
			this.textBoxGammaA.TabIndex = 34;
			// 
			// labelGammaA
			// 
			this.labelGammaA.Enabled = false;
			this.labelGammaA.Location = new System.Drawing.Point(7, 222);
			this.labelGammaA.Name = "labelGammaA";
			this.labelGammaA.Size = new System.Drawing.Size(60, 16);
			this.labelGammaA.TabIndex = 33;
			this.labelGammaA.Text = "Gamma";
			// 
			// textBoxHueA
			// 
			this.textBoxHueA.Enabled = false;
			this.textBoxHueA.Location = new System.Drawing.Point(183, 166);
			this.textBoxHueA.Name = "textBoxHueA";
			this.textBoxHueA.Size = new System.Drawing.Size(44, 20);
			this.textBoxHueA.TabIndex = 36;
			// 
			// labelHueA
			// 
			this.labelHueA.Enabled = false;
			this.labelHueA.Location = new System.Drawing.Point(119, 170);
			this.labelHueA.Name = "labelHueA";
			this.labelHueA.Size = new System.Drawing.Size(60, 16);
			this.labelHueA.TabIndex = 35;
			this.labelHueA.Text = "Hue";
			// 
			// textBoxSaturationA
			// 
			this.textBoxSaturationA.Enabled = false;
			this.textBoxSaturationA.Location = new System.Drawing.Point(183, 192);
			this.textBoxSaturationA.Name = "textBoxSaturationA";
			this.textBoxSaturationA.Size = new System.Drawing.Size(44, 20);
			this.textBoxSaturationA.TabIndex = 38;
			// 
			// labelSaturationA
			// 
			this.labelSaturationA.Enabled = false;
			this.labelSaturationA.Location = new System.Drawing.Point(119, 196);
			this.labelSaturationA.Name = "labelSaturationA";
			this.labelSaturationA.Size = new System.Drawing.Size(60, 16);
			this.labelSaturationA.TabIndex = 37;
			this.labelSaturationA.Text = "Saturation";
			// 
			// labelPreviewLuminanceTitleA
			// 
			this.labelPreviewLuminanceTitleA.AutoSize = true;
			this.labelPreviewLuminanceTitleA.Location = new System.Drawing.Point(7, 270);
			this.labelPreviewLuminanceTitleA.Name = "labelPreviewLuminanceTitleA";
			this.labelPreviewLuminanceTitleA.Size = new System.Drawing.Size(103, 13);
			this.labelPreviewLuminanceTitleA.TabIndex = 39;
			this.labelPreviewLuminanceTitleA.Text = "Preview Luminance:";
			// 
			// labelPreviewLuminanceA
			// 
			this.labelPreviewLuminanceA.Location = new System.Drawing.Point(122, 269);
			this.labelPreviewLuminanceA.Name = "labelPreviewLuminanceA";
			this.labelPreviewLuminanceA.Size = new System.Drawing.Size(58, 16);
			this.labelPreviewLuminanceA.TabIndex = 40;
			// 
			// labelSnapshotLuminanceTitleA
			// 
			this.labelSnapshotLuminanceTitleA.AutoSize = true;
			this.labelSnapshotLuminanceTitleA.Location = new System.Drawing.Point(7, 293);
			this.labelSnapshotLuminanceTitleA.Name = "labelSnapshotLuminanceTitleA";
			this.labelSnapshotLuminanceTitleA.Size = new System.Drawing.Size(110, 13);
			this.labelSnapshotLuminanceTitleA.TabIndex = 41;
			this.labelSnapshotLuminanceTitleA.Text = "Snapshot Luminance:";
			// 
			// labelSnapshotLuminanceA
			// 
			this.labelSnapshotLuminanceA.Location = new System.Drawing.Point(122, 292);
			this.labelSnapshotLuminanceA.Name = "labelSnapshotLuminanceA";
			this.labelSnapshotLuminanceA.Size = new System.Drawing.Size(58, 16);
			this.labelSnapshotLuminanceA.TabIndex = 42;
			// 
			// groupBoxCameraA
			// 
			this.groupBoxCameraA.Controls.Add(this.buttonSyncSnapsA);
			this.groupBoxCameraA.Controls.Add(this.labelSnapshotLuminanceA);
			this.groupBoxCameraA.Controls.Add(this.labelSnapshotLuminanceTitleA);
			this.groupBoxCameraA.Controls.Add(this.labelPreviewLuminanceA);
			this.groupBoxCameraA.Controls.Add(this.labelPreviewLuminanceTitleA);
			this.groupBoxCameraA.Controls.Add(this.textBoxSaturationA);
			this.groupBoxCameraA.Controls.Add(this.labelSaturationA);
			this.groupBoxCameraA.Controls.Add(this.textBoxHueA);
			this.groupBoxCameraA.Controls.Add(this.labelHueA);
			this.groupBoxCameraA.Controls.Add(this.textBoxGammaA);
			this.groupBoxCameraA.Controls.Add(this.labelGammaA);
			this.groupBoxCameraA.Controls.Add(this.textBoxContrastA);
			this.groupBoxCameraA.Controls.Add(this.labelContrastA);
			this.groupBoxCameraA.Controls.Add(this.labelFrameCountA);
			this.groupBoxCameraA.Controls.Add(this.labelFrameCountTitleA);
			this.groupBoxCameraA.Controls.Add(this.buttonVideoPropsA);
			this.groupBoxCameraA.Controls.Add(this.textBoxBrightnessA);
			this.groupBoxCameraA.Controls.Add(this.textBoxGainA);
			this.groupBoxCameraA.Controls.Add(this.textBoxExposureA);
			this.groupBoxCameraA.Controls.Add(this.radioButton8BitsA);
			this.groupBoxCameraA.Controls.Add(this.textBoxSubYA);
			this.groupBoxCameraA.Controls.Add(this.textBoxSubXA);
			this.groupBoxCameraA.Controls.Add(this.textBoxYOffsetA);
			this.groupBoxCameraA.Controls.Add(this.textBoxXOffsetA);
			this.groupBoxCameraA.Controls.Add(this.textBoxHeightA);
			this.groupBoxCameraA.Controls.Add(this.textBoxWidthA);
			this.groupBoxCameraA.Controls.Add(this.textBoxCameraA);
			this.groupBoxCameraA.Controls.Add(this.labelBrightnessA);
			this.groupBoxCameraA.Controls.Add(this.labelGainA);
			this.groupBoxCameraA.Controls.Add(this.labelExposureA);
			this.groupBoxCameraA.Controls.Add(this.buttonUpdateA);
			this.groupBoxCameraA.Controls.Add(this.buttonRefreshA);
			this.groupBoxCameraA.Controls.Add(this.checkBoxBinningA);
			this.groupBoxCameraA.Controls.Add(this.buttonSnapshotA);
			this.groupBoxCameraA.Controls.Add(this.buttonPreviewA);
			this.groupBoxCameraA.Controls.Add(this.radioButton16BitsA);
			this.groupBoxCameraA.Controls.Add(this.labelSubYA);
			this.groupBoxCameraA.Controls.Add(this.labelSubXA);
			this.groupBoxCameraA.Controls.Add(this.labelYOffsetA);
			this.groupBoxCameraA.Controls.Add(this.labelXOffsetA);
			this.groupBoxCameraA.Controls.Add(this.labelHeightA);
			this.groupBoxCameraA.Controls.Add(this.labelWidthA);
			this.groupBoxCameraA.Controls.Add(this.buttonConnectA);
			this.groupBoxCameraA.Controls.Add(this.labelCameraA);
			this.groupBoxCameraA.Location = new System.Drawing.Point(11, 2);
			this.groupBoxCameraA.Name = "groupBoxCameraA";
			this.groupBoxCameraA.Size = new System.Drawing.Size(329, 332);
			this.groupBoxCameraA.TabIndex = 43;
			this.groupBoxCameraA.TabStop = false;
			this.groupBoxCameraA.Text = "Camera A";
			// 
			// buttonSyncSnapsA
			// 
			this.buttonSyncSnapsA.Enabled = false;
			this.buttonSyncSnapsA.Location = new System.Drawing.Point(240, 105);
			this.buttonSyncSnapsA.Name = "buttonSyncSnapsA";
			this.buttonSyncSnapsA.Size = new System.Drawing.Size(75, 23);
			this.buttonSyncSnapsA.TabIndex = 43;
			this.buttonSyncSnapsA.Text = "Sync Snaps";
			this.buttonSyncSnapsA.Click += new System.EventHandler(this.buttonSyncSnaps_Click);
			// 
			// groupBoxCameraB
			// 
			this.groupBoxCameraB.Controls.Add(this.buttonSyncSnapsB);
			this.groupBoxCameraB.Controls.Add(this.labelSnapshotLuminanceB);
			this.groupBoxCameraB.Controls.Add(this.labelSnapshotLuminanceTitleB);
			this.groupBoxCameraB.Controls.Add(this.labelPreviewLuminanceB);
			this.groupBoxCameraB.Controls.Add(this.labelPreviewLuminanceTitleB);
			this.groupBoxCameraB.Controls.Add(this.textBoxSaturationB);
			this.groupBoxCameraB.Controls.Add(this.labelSaturationB);
			this.groupBoxCameraB.Controls.Add(this.textBoxHueB);
			this.groupBoxCameraB.Controls.Add(this.labelHueB);
			this.groupBoxCameraB.Controls.Add(this.textBoxGammaB);
			this.groupBoxCameraB.Controls.Add(this.labelGammaB);
			this.groupBoxCameraB.Controls.Add(this.textBoxContrastB);
			this.groupBoxCameraB.Controls.Add(this.labelContrastB);
			this.groupBoxCameraB.Controls.Add(this.labelFrameCountB);
			this.groupBoxCameraB.Controls.Add(this.labelFrameCountTitleB);
			this.groupBoxCameraB.Controls.Add(this.buttonVideoPropsB);
			this.groupBoxCameraB.Controls.Add(this.textBoxBrightnessB);
			this.groupBoxCameraB.Controls.Add(this.textBoxGainB);
			this.groupBoxCameraB.Controls.Add(this.textBoxExposureB);
			this.groupBoxCameraB.Controls.Add(this.radioButton8BitsB);
			this.groupBoxCameraB.Controls.Add(this.textBoxSubYB);
			this.groupBoxCameraB.Controls.Add(this.textBoxSubXB);
			this.groupBoxCameraB.Controls.Add(this.textBoxYOffsetB);
			this.groupBoxCameraB.Controls.Add(this.textBoxXOffsetB);
			this.groupBoxCameraB.Controls.Add(this.textBoxHeightB);
			this.groupBoxCameraB.Controls.Add(this.textBoxWidthB);
			this.groupBoxCameraB.Controls.Add(this.textBoxCameraB);
			this.groupBoxCameraB.Controls.Add(this.labelBrightnessB);
			this.groupBoxCameraB.Controls.Add(this.labelGainB);
			this.groupBoxCameraB.Controls.Add(this.labelExposureB);
			this.groupBoxCameraB.Controls.Add(this.buttonUpdateB);
			this.groupBoxCameraB.Controls.Add(this.buttonRefreshB);
			this.groupBoxCameraB.Controls.Add(this.checkBoxBinningB);
			this.groupBoxCameraB.Controls.Add(this.buttonSnapshotB);
			this.groupBoxCameraB.Controls.Add(this.buttonPreviewB);
			this.groupBoxCameraB.Controls.Add(this.radioButton16BitsB);
			this.groupBoxCameraB.Controls.Add(this.labelSubYB);
			this.groupBoxCameraB.Controls.Add(this.labelSubXB);
			this.groupBoxCameraB.Controls.Add(this.labelYOffsetB);
			this.groupBoxCameraB.Controls.Add(this.labelXOffsetB);
			this.groupBoxCameraB.Controls.Add(this.labelHeightB);
			this.groupBoxCameraB.Controls.Add(this.labelWidthB);
			this.groupBoxCameraB.Controls.Add(this.buttonConnectB);
			this.groupBoxCameraB.Controls.Add(this.labelCameraB);
			this.groupBoxCameraB.Location = new System.Drawing.Point(346, 2);
			this.groupBoxCameraB.Name = "groupBoxCameraB";
			this.groupBoxCameraB.Size = new System.Drawing.Size(329, 332);
			this.groupBoxCameraB.TabIndex = 44;
			this.groupBoxCameraB.TabStop = false;
			this.groupBoxCameraB.Text = "Camera B";
			// 
			// buttonSyncSnapsB
			// 
			this.buttonSyncSnapsB.Enabled = false;
			this.buttonSyncSnapsB.Location = new System.Drawing.Point(239, 105);
			this.buttonSyncSnapsB.Name = "buttonSyncSnapsB";
			this.buttonSyncSnapsB.Size = new System.Drawing.Size(75, 23);
			this.buttonSyncSnapsB.TabIndex = 44;
			this.buttonSyncSnapsB.Text = "Sync Snaps";
			this.buttonSyncSnapsB.Click += new System.EventHandler(this.buttonSyncSnaps_Click);
			// 
			// labelSnapshotLuminanceB
			// 
			this.labelSnapshotLuminanceB.Location = new System.Drawing.Point(122, 292);
			this.labelSnapshotLuminanceB.Name = "labelSnapshotLuminanceB";
			this.labelSnapshotLuminanceB.Size = new System.Drawing.Size(58, 16);
			this.labelSnapshotLuminanceB.TabIndex = 42;
			// 
			// labelSnapshotLuminanceTitleB
			// 
			this.labelSnapshotLuminanceTitleB.AutoSize = true;
			this.labelSnapshotLuminanceTitleB.Location = new System.Drawing.Point(7, 293);
			this.labelSnapshotLuminanceTitleB.Name = "labelSnapshotLuminanceTitleB";
			this.labelSnapshotLuminanceTitleB.Size = new System.Drawing.Size(110, 13);
			this.labelSnapshotLuminanceTitleB.TabIndex = 41;
			this.labelSnapshotLuminanceTitleB.Text = "Snapshot Luminance:";
			// 
			// labelPreviewLuminanceB
			// 
			this.labelPreviewLuminanceB.Location = new System.Drawing.Point(122, 269);
			this.labelPreviewLuminanceB.Name = "labelPreviewLuminanceB";
			this.labelPreviewLuminanceB.Size = new System.Drawing.Size(58, 16);
			this.labelPreviewLuminanceB.TabIndex = 40;
			// 
			// labelPreviewLuminanceTitleB
			// 
			this.labelPreviewLuminanceTitleB.AutoSize = true;
			this.labelPreviewLuminanceTitleB.Location = new System.Drawing.Point(7, 270);
			this.labelPreviewLuminanceTitleB.Name = "labelPreviewLuminanceTitleB";
			this.labelPreviewLuminanceTitleB.Size = new System.Drawing.Size(103, 13);
			this.labelPreviewLuminanceTitleB.TabIndex = 39;
			this.labelPreviewLuminanceTitleB.Text = "Preview Luminance:";
			// 
			// textBoxSaturationB
			// 
			this.textBoxSaturationB.Enabled = false;
			this.textBoxSaturationB.Location = new System.Drawing.Point(183, 192);
			this.textBoxSaturationB.Name = "textBoxSaturationB";
			this.textBoxSaturationB.Size = new System.Drawing.Size(44, 20);
			this.textBoxSaturationB.TabIndex = 38;
			// 
			// labelSaturationB
			// 
			this.labelSaturationB.Enabled = false;
			this.labelSaturationB.Location = new System.Drawing.Point(119, 196);
			this.labelSaturationB.Name = "labelSaturationB";
			this.labelSaturationB.Size = new System.Drawing.Size(60, 16);
			this.labelSaturationB.TabIndex = 37;
			this.labelSaturationB.Text = "Saturation";
			// 
			// textBoxHueB
			// 
			this.textBoxHueB.Enabled = false;
			this.textBoxHueB.Location = new System.Drawing.Point(183, 166);
			this.textBoxHueB.Name = "textBoxHueB";
			this.textBoxHueB.Size = new System.Drawing.Size(44, 20);
			this.textBoxHueB.TabIndex = 36;
			// 
			// labelHueB
			// 
			this.labelHueB.Enabled = false;
			this.labelHueB.Location = new System.Drawing.Point(119, 170);
			this.labelHueB.Name = "labelHueB";
			this.labelHueB.Size = new System.Drawing.Size(60, 16);
			this.labelHueB.TabIndex = 35;
			this.labelHueB.Text = "Hue";
			// 
			// textBoxGammaB
			// 
			this.textBoxGammaB.Enabled = false;
			this.textBoxGammaB.Location = new System.Drawing.Point(71, 218);
			this.textBoxGammaB.Name = "textBoxGammaB";
			this.textBoxGammaB.Size = new System.Drawing.Size(44, 20);
			this.textBoxGammaB.TabIndex = 34;
			// 
			// labelGammaB
			// 
			this.labelGammaB.Enabled = false;
			this.labelGammaB.Location = new System.Drawing.Point(7, 222);
			this.labelGammaB.Name = "labelGammaB";
			this.labelGammaB.Size = new System.Drawing.Size(60, 16);
			this.labelGammaB.TabIndex = 33;
			this.labelGammaB.Text = "Gamma";
			// 
			// textBoxContrastB
			// 
			this.textBoxContrastB.Enabled = false;
			this.textBoxContrastB.Location = new System.Drawing.Point(71, 192);
			this.textBoxContrastB.Name = "textBoxContrastB";
			this.textBoxContrastB.Size = new System.Drawing.Size(44, 20);
			this.textBoxContrastB.TabIndex = 32;
			// 
			// labelContrastB
			// 
			this.labelContrastB.Enabled = false;
			this.labelContrastB.Location = new System.Drawing.Point(7, 196);
			this.labelContrastB.Name = "labelContrastB";
			this.labelContrastB.Size = new System.Drawing.Size(60, 16);
			this.labelContrastB.TabIndex = 31;
			this.labelContrastB.Text = "Contrast";
			// 
			// labelFrameCountB
			// 
			this.labelFrameCountB.Location = new System.Drawing.Point(122, 246);
			this.labelFrameCountB.Name = "labelFrameCountB";
			this.labelFrameCountB.Size = new System.Drawing.Size(58, 16);
			this.labelFrameCountB.TabIndex = 30;
			// 
			// labelFrameCountTitleB
			// 
			this.labelFrameCountTitleB.Location = new System.Drawing.Point(7, 250);
			this.labelFrameCountTitleB.Name = "labelFrameCountTitleB";
			this.labelFrameCountTitleB.Size = new System.Drawing.Size(72, 16);
			this.labelFrameCountTitleB.TabIndex = 29;
			this.labelFrameCountTitleB.Text = "Frame count:";
			// 
			// buttonVideoPropsB
			// 
			this.buttonVideoPropsB.Enabled = false;
			this.buttonVideoPropsB.Location = new System.Drawing.Point(139, 218);
			this.buttonVideoPropsB.Name = "buttonVideoPropsB";
			this.buttonVideoPropsB.Size = new System.Drawing.Size(176, 23);
			this.buttonVideoPropsB.TabIndex = 28;
			this.buttonVideoPropsB.Text = "Display video properties...";
			this.buttonVideoPropsB.Click += new System.EventHandler(this.buttonVideoPropsB_Click);
			// 
			// textBoxBrightnessB
			// 
			this.textBoxBrightnessB.Enabled = false;
			this.textBoxBrightnessB.Location = new System.Drawing.Point(71, 166);
			this.textBoxBrightnessB.Name = "textBoxBrightnessB";
			this.textBoxBrightnessB.Size = new System.Drawing.Size(44, 20);
			this.textBoxBrightnessB.TabIndex = 27;
			// 
			// textBoxGainB
			// 
			this.textBoxGainB.Enabled = false;
			this.textBoxGainB.Location = new System.Drawing.Point(183, 45);
			this.textBoxGainB.Name = "textBoxGainB";
			this.textBoxGainB.Size = new System.Drawing.Size(44, 20);
			this.textBoxGainB.TabIndex = 25;
			// 
			// textBoxExposureB
			// 
			this.textBoxExposureB.Enabled = false;
			this.textBoxExposureB.Location = new System.Drawing.Point(71, 45);
			this.textBoxExposureB.Name = "textBoxExposureB";
			this.textBoxExposureB.Size = new System.Drawing.Size(44, 20);
			this.textBoxExposureB.TabIndex = 23;
			// 
			// radioButton8BitsB
			// 
			this.radioButton8BitsB.Checked = true;
			this.radioButton8BitsB.Enabled = false;
			this.radioButton8BitsB.Location = new System.Drawing.Point(7, 137);
			this.radioButton8BitsB.Name = "radioButton8BitsB";
			this.radioButton8BitsB.Size = new System.Drawing.Size(64, 24);
			this.radioButton8BitsB.TabIndex = 15;
			this.radioButton8BitsB.TabStop = true;
			this.radioButton8BitsB.Text = "8 bits";
			// 
			// textBoxSubYB
			// 
			this.textBoxSubYB.Enabled = false;
			this.textBoxSubYB.Location = new System.Drawing.Point(183, 117);
			this.textBoxSubYB.Name = "textBoxSubYB";
			this.textBoxSubYB.Size = new System.Drawing.Size(44, 20);
			this.textBoxSubYB.TabIndex = 14;
			// 
			// textBoxSubXB
			// 
			this.textBoxSubXB.Enabled = false;
			this.textBoxSubXB.Location = new System.Drawing.Point(71, 117);
			this.textBoxSubXB.Name = "textBoxSubXB";
			this.textBoxSubXB.Size = new System.Drawing.Size(44, 20);
			this.textBoxSubXB.TabIndex = 12;
			// 
			// textBoxYOffsetB
			// 
			this.textBoxYOffsetB.Enabled = false;
			this.textBoxYOffsetB.Location = new System.Drawing.Point(183, 93);
			this.textBoxYOffsetB.Name = "textBoxYOffsetB";
			this.textBoxYOffsetB.Size = new System.Drawing.Size(44, 20);
			this.textBoxYOffsetB.TabIndex = 10;
			// 
			// textBoxXOffsetB
			// 
			this.textBoxXOffsetB.Enabled = false;
			this.textBoxXOffsetB.Location = new System.Drawing.Point(71, 93);
			this.textBoxXOffsetB.Name = "textBoxXOffsetB";
			this.textBoxXOffsetB.Size = new System.Drawing.Size(44, 20);
			this.textBoxXOffsetB.TabIndex = 8;
			// 
			// textBoxHeightB
			// 
			this.textBoxHeightB.Enabled = false;
			this.textBoxHeightB.Location = new System.Drawing.Point(183, 69);
			this.textBoxHeightB.Name = "textBoxHeightB";
			this.textBoxHeightB.Size = new System.Drawing.Size(44, 20);
			this.textBoxHeightB.TabIndex = 6;
			// 
			// textBoxWidthB
			// 
			this.textBoxWidthB.Enabled = false;
			this.textBoxWidthB.Location = new System.Drawing.Point(71, 69);
			this.textBoxWidthB.Name = "textBoxWidthB";
			this.textBoxWidthB.Size = new System.Drawing.Size(44, 20);
			this.textBoxWidthB.TabIndex = 4;
			// 
			// textBoxCameraB
			// 
			this.textBoxCameraB.Location = new System.Drawing.Point(71, 16);
			this.textBoxCameraB.Name = "textBoxCameraB";
			this.textBoxCameraB.Size = new System.Drawing.Size(44, 20);
			this.textBoxCameraB.TabIndex = 1;
			this.textBoxCameraB.Text = "2";
			// 
			// labelBrightnessB
			// 
			this.labelBrightnessB.Enabled = false;
			this.labelBrightnessB.Location = new System.Drawing.Point(7, 170);
			this.labelBrightnessB.Name = "labelBrightnessB";
			this.labelBrightnessB.Size = new System.Drawing.Size(60, 16);
			this.labelBrightnessB.TabIndex = 26;
			this.labelBrightnessB.Text = "Brightness";
			// 
			// labelGainB
			// 
			this.labelGainB.Enabled = false;
			this.labelGainB.Location = new System.Drawing.Point(123, 49);
			this.labelGainB.Name = "labelGainB";
			this.labelGainB.Size = new System.Drawing.Size(56, 16);
			this.labelGainB.TabIndex = 24;
			this.labelGainB.Text = "Gain";
			// 
			// labelExposureB
			// 
			this.labelExposureB.Enabled = false;
			this.labelExposureB.Location = new System.Drawing.Point(7, 49);
			this.labelExposureB.Name = "labelExposureB";
			this.labelExposureB.Size = new System.Drawing.Size(56, 16);
			this.labelExposureB.TabIndex = 22;
			this.labelExposureB.Text = "Exposure";
			// 
			// buttonUpdateB
			// 
			this.buttonUpdateB.Enabled = false;
			this.buttonUpdateB.Location = new System.Drawing.Point(240, 167);
			this.buttonUpdateB.Name = "buttonUpdateB";
			this.buttonUpdateB.Size = new System.Drawing.Size(75, 23);
			this.buttonUpdateB.TabIndex = 21;
			this.buttonUpdateB.Text = "Update";
			this.buttonUpdateB.Click += new System.EventHandler(this.buttonUpdateB_Click);
			// 
			// buttonRefreshB
			// 
			this.buttonRefreshB.Enabled = false;
			this.buttonRefreshB.Location = new System.Drawing.Point(239, 136);
			this.buttonRefreshB.Name = "buttonRefreshB";
			this.buttonRefreshB.Size = new System.Drawing.Size(75, 23);
			this.buttonRefreshB.TabIndex = 20;
			this.buttonRefreshB.Text = "Refresh";
			this.buttonRefreshB.Click += new System.EventHandler(this.buttonRefreshB_Click);
			// 
			// checkBoxBinningB
			// 
			this.checkBoxBinningB.Enabled = false;
			this.checkBoxBinningB.Location = new System.Drawing.Point(163, 137);
			this.checkBoxBinningB.Name = "checkBoxBinningB";
			this.checkBoxBinningB.Size = new System.Drawing.Size(64, 24);
			this.checkBoxBinningB.TabIndex = 19;
			this.checkBoxBinningB.Text = "Binning";
			// 
			// buttonSnapshotB
			// 
			this.buttonSnapshotB.Enabled = false;
			this.buttonSnapshotB.Location = new System.Drawing.Point(239, 74);
			this.buttonSnapshotB.Name = "buttonSnapshotB";
			this.buttonSnapshotB.Size = new System.Drawing.Size(75, 23);
			this.buttonSnapshotB.TabIndex = 18;
			this.buttonSnapshotB.Text = "Snapshot";
			this.buttonSnapshotB.Click += new System.EventHandler(this.buttonSnapshotB_Click);
			// 
			// buttonPreviewB
			// 
			this.buttonPreviewB.Enabled = false;
			this.buttonPreviewB.Location = new System.Drawing.Point(239, 43);
			this.buttonPreviewB.Name = "buttonPreviewB";
			this.buttonPreviewB.Size = new System.Drawing.Size(75, 23);
			this.buttonPreviewB.TabIndex = 17;
			this.buttonPreviewB.Text = "Preview";
			this.buttonPreviewB.Click += new System.EventHandler(this.buttonPreviewB_Click);
			// 
			// radioButton16BitsB
			// 
			this.radioButton16BitsB.Enabled = false;
			this.radioButton16BitsB.Location = new System.Drawing.Point(83, 137);
			this.radioButton16BitsB.Name = "radioButton16BitsB";
			this.radioButton16BitsB.Size = new System.Drawing.Size(64, 24);
			this.radioButton16BitsB.TabIndex = 16;
			this.radioButton16BitsB.Text = "16 Bits";
			// 
			// labelSubYB
			// 
			this.labelSubYB.Enabled = false;
			this.labelSubYB.Location = new System.Drawing.Point(123, 121);
			this.labelSubYB.Name = "labelSubYB";
			this.labelSubYB.Size = new System.Drawing.Size(56, 16);
			this.labelSubYB.TabIndex = 13;
			this.labelSubYB.Text = "Sub/Bin Y";
			// 
			// labelSubXB
			// 
			this.labelSubXB.Enabled = false;
			this.labelSubXB.Location = new System.Drawing.Point(7, 121);
			this.labelSubXB.Name = "labelSubXB";
			this.labelSubXB.Size = new System.Drawing.Size(56, 16);
			this.labelSubXB.TabIndex = 11;
			this.labelSubXB.Text = "Sub/Bin X";
			// 
			// labelYOffsetB
			// 
			this.labelYOffsetB.Enabled = false;
			this.labelYOffsetB.Location = new System.Drawing.Point(123, 97);
			this.labelYOffsetB.Name = "labelYOffsetB";
			this.labelYOffsetB.Size = new System.Drawing.Size(56, 16);
			this.labelYOffsetB.TabIndex = 9;
			this.labelYOffsetB.Text = "Y Offset";
			// 
			// labelXOffsetB
			// 
			this.labelXOffsetB.Enabled = false;
			this.labelXOffsetB.Location = new System.Drawing.Point(7, 97);
			this.labelXOffsetB.Name = "labelXOffsetB";
			this.labelXOffsetB.Size = new System.Drawing.Size(56, 16);
			this.labelXOffsetB.TabIndex = 7;
			this.labelXOffsetB.Text = "X Offset";
			// 
			// labelHeightB
			// 
			this.labelHeightB.Enabled = false;
			this.labelHeightB.Location = new System.Drawing.Point(123, 71);
			this.labelHeightB.Name = "labelHeightB";
			this.labelHeightB.Size = new System.Drawing.Size(56, 16);
			this.labelHeightB.TabIndex = 5;
			this.labelHeightB.Text = "Height";
			// 
			// labelWidthB
			// 
			this.labelWidthB.Enabled = false;
			this.labelWidthB.Location = new System.Drawing.Point(7, 71);
			this.labelWidthB.Name = "labelWidthB";
			this.labelWidthB.Size = new System.Drawing.Size(56, 16);
			this.labelWidthB.TabIndex = 3;
			this.labelWidthB.Text = "Width";
			// 
			// buttonConnectB
			// 
			this.buttonConnectB.Location = new System.Drawing.Point(123, 13);
			this.buttonConnectB.Name = "buttonConnectB";
			this.buttonConnectB.Size = new System.Drawing.Size(75, 23);
			this.buttonConnectB.TabIndex = 2;
			this.buttonConnectB.Text = "Connect";
			this.buttonConnectB.Click += new System.EventHandler(this.buttonConnectB_Click);
			// 
			// labelCameraB
			// 
			this.labelCameraB.Location = new System.Drawing.Point(7, 18);
			this.labelCameraB.Name = "labelCameraB";
			this.labelCameraB.Size = new System.Drawing.Size(44, 16);
			this.labelCameraB.TabIndex = 0;
			this.labelCameraB.Text = "Camera";
			// 
			// FormMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(685, 333);
			this.Controls.Add(this.groupBoxCameraB);
			this.Controls.Add(this.groupBoxCameraA);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "FormMain";
			this.Text = "C# Synchronous Snapshots";
			groupBoxCameraA.ResumeLayout(false);
			groupBoxCameraA.PerformLayout();
			groupBoxCameraB.ResumeLayout(false);
			groupBoxCameraB.PerformLayout();
			this.ResumeLayout(false);

		}


		/// <summary>
		/// Windows Forms needs its main thread in a single-threaded apartment.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new FormMain());
		}

		private void buttonConnectA_Click(object sender, System.EventArgs e)
		{
			this.CameraConnect(true);
		}

		private void buttonConnectB_Click(object sender, EventArgs e)
		{
			this.CameraConnect(false);
		}
		/// <summary>
		/// Toggles one camera. When disconnected it opens the number typed in that camera's text
		/// box, enables its setting controls and loads their values; when connected it stops any
		/// preview, closes the handle and disables them. Sync Snaps is enabled only once the second
		/// camera connects, and both Sync Snaps buttons are disabled whenever either camera
		/// disconnects.
		/// </summary>
		private void CameraConnect(bool isCameraA)
		{
			int cameraNo;
			int iCameraIndex;
			int iOtherIndex;

			// Determine if this is Camera A or B
			if (isCameraA == true)
			{
				// Index of this camera and of the other one; every per-camera array uses 0 for A
				// and 1 for B.
				iCameraIndex = 0;
				iOtherIndex = 1;
			}
			else
			{
				iCameraIndex = 1;
				iOtherIndex = 0;
			}

			if(this.Connected[iCameraIndex] == false)
			{
				//If the other camera is already connected to the API, make sure that this camera is different.
				if (this.Connected[iOtherIndex] == true)
				{
					// When the other camera is already open, the two camera numbers must differ.
					// If they match, this returns before anything is opened. A number that does
					// not parse is left to the open below, which reports it.
					if (int.TryParse(this.textBoxCameraA.Text, out int numberA) && int.TryParse(this.textBoxCameraB.Text, out int numberB) && numberA == numberB)
					{
						MessageBox.Show("Already connected to this camera through other Camera options. Try a different camera number.");
						return;
					}
				}

				//Open the camera
				try
				{
					int cameras;

					// NumCameras sizes the array that EnumCameras fills; if the returned count
					// differs, only a message is shown and the open still goes ahead. With zero
					// cameras the array is empty, indexing element 0 throws, and the catch below
					// reports that the camera cannot be opened.
					cameras = this.LucamCamera.NumCameras();
					this.LucamVersion = new LUCAM_VERSION_COM[cameras];
					if (cameras != this.LucamCamera.EnumCameras(out this.LucamVersion[0], cameras))
					{
						MessageBox.Show("Unable to get camera information");
					}
					if (isCameraA == true)
					{
						// Convert.ToInt32 throws on text that is not a whole number, and the catch
						// below turns that into the same message as any other open failure.
						cameraNo = Convert.ToInt32(this.textBoxCameraA.Text);
					}
					else
					{
						cameraNo = Convert.ToInt32(this.textBoxCameraB.Text);
					}
					hCamera[iCameraIndex] = LucamCamera.CameraOpen(cameraNo);
				}
				catch
				{
					MessageBox.Show("Cannot open camera.");
					return;
				}

				//If has worked, enable the buttons
				if (this.hCamera[iCameraIndex] != 0)
				{
					// Enables every setting control for this camera, locks the camera number so it
					// cannot be changed while the camera is open, and relabels the button as
					// Disconnect.
					if (isCameraA)
					{
						this.Connected[iCameraIndex] = true;
						this.labelCameraA.Enabled = false;
						this.textBoxCameraA.Enabled = false;
						this.labelWidthA.Enabled = true;
						this.textBoxWidthA.Enabled = true;
						this.labelHeightA.Enabled = true;
						this.textBoxHeightA.Enabled = true;
						this.labelXOffsetA.Enabled = true;
						this.textBoxXOffsetA.Enabled = true;
						this.labelYOffsetA.Enabled = true;
						this.textBoxYOffsetA.Enabled = true;
						this.labelSubXA.Enabled = true;
						this.textBoxSubXA.Enabled = true;
						this.labelSubYA.Enabled = true;
						this.textBoxSubYA.Enabled = true;
						this.radioButton8BitsA.Enabled = true;
						this.radioButton16BitsA.Enabled = true;
						this.buttonPreviewA.Enabled = true;
						this.buttonSnapshotA.Enabled = true;
						this.checkBoxBinningA.Enabled = true;
						this.buttonRefreshA.Enabled = true;
						this.buttonUpdateA.Enabled = true;
						this.labelExposureA.Enabled = true;
						this.textBoxExposureA.Enabled = true;
						this.labelGainA.Enabled = true;
						this.textBoxGainA.Enabled = true;
						this.buttonConnectA.Text = "Disconnect";
						this.textBoxBrightnessA.Enabled = true;
						this.textBoxContrastA.Enabled = true;
						this.textBoxGammaA.Enabled = true;
						this.textBoxHueA.Enabled = true;
						this.textBoxSaturationA.Enabled = true;
						this.buttonVideoPropsA.Enabled = true;
					}
					else
					{
						this.Connected[iCameraIndex] = true;
						this.labelCameraB.Enabled = false;
						this.textBoxCameraB.Enabled = false;
						this.labelWidthB.Enabled = true;
						this.textBoxWidthB.Enabled = true;
						this.labelHeightB.Enabled = true;
						this.textBoxHeightB.Enabled = true;
						this.labelXOffsetB.Enabled = true;
						this.textBoxXOffsetB.Enabled = true;
						this.labelYOffsetB.Enabled = true;
						this.textBoxYOffsetB.Enabled = true;
						this.labelSubXB.Enabled = true;
						this.textBoxSubXB.Enabled = true;
						this.labelSubYB.Enabled = true;
						this.textBoxSubYB.Enabled = true;
						this.radioButton8BitsB.Enabled = true;
						this.radioButton16BitsB.Enabled = true;
						this.buttonPreviewB.Enabled = true;
						this.buttonSnapshotB.Enabled = true;
						this.checkBoxBinningB.Enabled = true;
						this.buttonRefreshB.Enabled = true;
						this.buttonUpdateB.Enabled = true;
						this.labelExposureB.Enabled = true;
						this.textBoxExposureB.Enabled = true;
						this.labelGainB.Enabled = true;
						this.textBoxGainB.Enabled = true;
						this.buttonConnectB.Text = "Disconnect";
						this.textBoxBrightnessB.Enabled = true;
						this.textBoxContrastB.Enabled = true;
						this.textBoxGammaB.Enabled = true;
						this.textBoxHueB.Enabled = true;
						this.textBoxSaturationB.Enabled = true;
						this.buttonVideoPropsB.Enabled = true;
					}
					// Loads the camera's current format and properties into the newly enabled text
					// boxes, so a later CameraUpdate parses real numbers instead of empty text,
					// which Convert would reject.
					CameraRefresh(isCameraA);
					// Synchronous snapshots need both cameras open, so the buttons turn on only
					// when this connect completes the pair.
					if (this.Connected[iOtherIndex] == true)
					{
						this.buttonSyncSnapsA.Enabled = true;
						this.buttonSyncSnapsB.Enabled = true;
					}
				}
				else
				{
					MessageBox.Show("Cannot open camera.");
					return;
				}
			}
			else
			{
				// Preview is stopped and its callbacks removed before the camera closes.
				if (this.Previewing[iCameraIndex] == true)
				{
					CameraPreview(isCameraA);
				}
				try
				{
					// Even if CameraClose throws, the message is shown and the form still marks
					// the camera disconnected below.
					LucamCamera.CameraClose(hCamera[iCameraIndex]);
				}
				catch
				{
					MessageBox.Show("Unable to disconnect from camera.");
				}
				if (isCameraA)
				{
					this.Connected[iCameraIndex] = false;
					this.labelCameraA.Enabled = true;
					this.textBoxCameraA.Enabled = true;
					this.labelWidthA.Enabled = false;
					this.textBoxWidthA.Enabled = false;
					this.labelHeightA.Enabled = false;
					this.textBoxHeightA.Enabled = false;
					this.labelXOffsetA.Enabled = false;
					this.textBoxXOffsetA.Enabled = false;
					this.labelYOffsetA.Enabled = false;
					this.textBoxYOffsetA.Enabled = false;
					this.labelSubXA.Enabled = false;
					this.textBoxSubXA.Enabled = false;
					this.labelSubYA.Enabled = false;
					this.textBoxSubYA.Enabled = false;
					this.radioButton8BitsA.Enabled = false;
					this.radioButton16BitsA.Enabled = false;
					this.buttonPreviewA.Enabled = false;
					this.buttonSnapshotA.Enabled = false;
					this.checkBoxBinningA.Enabled = false;
					this.buttonRefreshA.Enabled = false;
					this.buttonUpdateA.Enabled = false;
					this.labelExposureA.Enabled = false;
					this.textBoxExposureA.Enabled = false;
					this.labelGainA.Enabled = false;
					this.textBoxGainA.Enabled = false;
					this.buttonConnectA.Text = "Connect";
					this.textBoxBrightnessA.Enabled = false;
					this.textBoxContrastA.Enabled = false;
					this.textBoxGammaA.Enabled = false;
					this.textBoxHueA.Enabled = false;
					this.textBoxSaturationA.Enabled = false;
					this.buttonVideoPropsA.Enabled = false;
				}
				else
				{
					this.Connected[iCameraIndex] = false;
					this.labelCameraB.Enabled = true;
					this.textBoxCameraB.Enabled = true;
					this.labelWidthB.Enabled = false;
					this.textBoxWidthB.Enabled = false;
					this.labelHeightB.Enabled = false;
					this.textBoxHeightB.Enabled = false;
					this.labelXOffsetB.Enabled = false;
					this.textBoxXOffsetB.Enabled = false;
					this.labelYOffsetB.Enabled = false;
					this.textBoxYOffsetB.Enabled = false;
					this.labelSubXB.Enabled = false;
					this.textBoxSubXB.Enabled = false;
					this.labelSubYB.Enabled = false;
					this.textBoxSubYB.Enabled = false;
					this.radioButton8BitsB.Enabled = false;
					this.radioButton16BitsB.Enabled = false;
					this.buttonPreviewB.Enabled = false;
					this.buttonSnapshotB.Enabled = false;
					this.checkBoxBinningB.Enabled = false;
					this.buttonRefreshB.Enabled = false;
					this.buttonUpdateB.Enabled = false;
					this.labelExposureB.Enabled = false;
					this.textBoxExposureB.Enabled = false;
					this.labelGainB.Enabled = false;
					this.textBoxGainB.Enabled = false;
					this.buttonConnectB.Text = "Connect";
					this.textBoxBrightnessB.Enabled = false;
					this.textBoxContrastB.Enabled = false;
					this.textBoxGammaB.Enabled = false;
					this.textBoxHueB.Enabled = false;
					this.textBoxSaturationB.Enabled = false;
					this.buttonVideoPropsB.Enabled = false;
				}
				// With either camera gone there are too few cameras for Sync Snaps.
				this.buttonSyncSnapsA.Enabled = false;
				this.buttonSyncSnapsB.Enabled = false;
			}
		}

		private void buttonPreviewA_Click(object sender, System.EventArgs e)
		{
			this.CameraPreview(true);
		}

		private void buttonPreviewB_Click(object sender, System.EventArgs e)
		{
			this.CameraPreview(false);
		}

		/// <summary>
		/// Toggles preview for one camera. Starting pushes the form's settings to the camera,
		/// registers the RGB preview and streaming callbacks with the shared stream context, then
		/// starts display streaming. Stopping ends streaming, destroys the display window only if
		/// the stop succeeded, and removes both callbacks whatever happened before.
		/// </summary>
		private void CameraPreview(bool isCameraA)
		{
			int iCameraInd;

			if (isCameraA == true)
			{
				iCameraInd = 0;
			}
			else
			{
				iCameraInd = 1;
			}

			if (this.Previewing[iCameraInd]==false)
			{
				// Update the camera with the current values
				CameraUpdate(isCameraA);

				// 1 for camera A, 0 for camera B; the same field is reused by both cameras.
				this.contextStreamC = Convert.ToInt32(isCameraA);
				// Add the callback for the RGB preview window converted from the raw stream
				this.iRGBPreviewCallbackId[iCameraInd] = LucamCamera.AddRgbPreviewCallback(hCamera[iCameraInd], this.rgbPreviewCallback[iCameraInd], ref contextStreamC, 2);
				// add the callback to monitor the luminance of the streaming video
				this.iStreamingCallbackId[iCameraInd] = LucamCamera.AddStreamingCallback(hCamera[iCameraInd], this.streamingCallback[iCameraInd], ref contextStreamC);

				// The callbacks are added before streaming starts. If the start fails, they are
				// removed again and Previewing stays false.
				if (!LucamCamera.StreamVideoControl(hCamera[iCameraInd], LUCAM_STREAMING_MODE.START_DISPLAY, 0))
				{
					MessageBox.Show("Unable to start preview.");
					LucamCamera.RemoveRgbPreviewCallback(hCamera[iCameraInd], iRGBPreviewCallbackId[iCameraInd]);
					LucamCamera.RemoveStreamingCallback(hCamera[iCameraInd], iStreamingCallbackId[iCameraInd]);
					return;
				}
				// The flag is set only after a successful start, so the timer callback begins
				// forwarding values only once streaming is running.
				this.Previewing[iCameraInd]=true;
				if (isCameraA)
				{
					this.buttonPreviewA.Text = "Stop";
				}
				else
				{
					this.buttonPreviewB.Text = "Stop";
				}

				this.BringToFront();
			}
			else
			{
				// A failed stop skips destroying the window but still falls through to callback
				// removal and clears the flag, so the form treats preview as off either way.
				if (!LucamCamera.StreamVideoControl(this.hCamera[iCameraInd], LUCAM_STREAMING_MODE.STOP_STREAMING, 0))
				{
					MessageBox.Show("Unable to stop preview.");
				}
				else if (!LucamCamera.DestroyDisplayWindow(this.hCamera[iCameraInd]))
				{
					MessageBox.Show("Unable to destroy preview window");
				}
				if (!LucamCamera.RemoveRgbPreviewCallback(hCamera[iCameraInd], iRGBPreviewCallbackId[iCameraInd]))
				{
					MessageBox.Show("Unable to remove RGB preview callback");
				}
				if (!LucamCamera.RemoveStreamingCallback(hCamera[iCameraInd], iStreamingCallbackId[iCameraInd]))
				{
					MessageBox.Show("Unable to remove streaming callback");
				}

				this.Previewing[iCameraInd]=false;
				if (isCameraA)
				{
					this.buttonPreviewA.Text = "Preview";				
				}
				else
				{
					this.buttonPreviewB.Text = "Preview";
				}
			}
		}

		private void buttonRefreshA_Click(object sender, System.EventArgs e)
		{
			this.CameraRefresh(true);
		}

		private void buttonRefreshB_Click(object sender, System.EventArgs e)
		{
			this.CameraRefresh(false);
		}
		/// <summary>
		/// Reads the camera's current frame format and seven image properties into the per-camera
		/// arrays and writes them into that camera's text boxes. The binning flags are then set in
		/// FrameFormat from the check box rather than taken from the camera, so the stored format
		/// carries the form's choice into the next SetFormat or snapshot. The bit-depth radio
		/// buttons are not changed here.
		/// </summary>
		private void CameraRefresh(bool isCameraA)
		{
			int flags;
			int iCameraInd;
			if (isCameraA == true)
			{
				iCameraInd = 0;
			}
			else
			{
				iCameraInd = 1;
			}
			// On failure the message is shown and the method carries on, filling the text boxes
			// from FrameFormat as the call left it.
			if(!LucamCamera.GetFormat(hCamera[iCameraInd], out this.FrameFormat[iCameraInd], out this.FrameRate[iCameraInd]))
			{
				MessageBox.Show("Unable to get current frame format");
			}

			if (isCameraA)
			{
				this.textBoxWidthA.Text = (Convert.ToString(FrameFormat[iCameraInd].width));
				this.textBoxHeightA.Text = (Convert.ToString(FrameFormat[iCameraInd].height));
				this.textBoxXOffsetA.Text = (Convert.ToString(FrameFormat[iCameraInd].xOffset));
				this.textBoxYOffsetA.Text = (Convert.ToString(FrameFormat[iCameraInd].yOffset));
				this.textBoxSubXA.Text = (Convert.ToString(FrameFormat[iCameraInd].subSample_binning_X));
				this.textBoxSubYA.Text = (Convert.ToString(FrameFormat[iCameraInd].subSample_binning_Y));
				// Both axes get the same flag: 1 when Binning is checked, 0 otherwise.
				if (this.checkBoxBinningA.Checked==true)
				{
					this.FrameFormat[iCameraInd].flagsX = 1;
					this.FrameFormat[iCameraInd].flagsY = 1;
				}
				else
				{
					this.FrameFormat[iCameraInd].flagsX = 0;
					this.FrameFormat[iCameraInd].flagsY = 0;
				}
			}
			else
			{
				this.textBoxWidthB.Text = (Convert.ToString(FrameFormat[iCameraInd].width));
				this.textBoxHeightB.Text = (Convert.ToString(FrameFormat[iCameraInd].height));
				this.textBoxXOffsetB.Text = (Convert.ToString(FrameFormat[iCameraInd].xOffset));
				this.textBoxYOffsetB.Text = (Convert.ToString(FrameFormat[iCameraInd].yOffset));
				this.textBoxSubXB.Text = (Convert.ToString(FrameFormat[iCameraInd].subSample_binning_X));
				this.textBoxSubYB.Text = (Convert.ToString(FrameFormat[iCameraInd].subSample_binning_Y));
				if (this.checkBoxBinningB.Checked==true)
				{
					this.FrameFormat[iCameraInd].flagsX = 1;
					this.FrameFormat[iCameraInd].flagsY = 1;
				}
				else
				{
					this.FrameFormat[iCameraInd].flagsX = 0;
					this.FrameFormat[iCameraInd].flagsY = 0;
				}
			}

			// flags receives each property's flags and is then discarded; only the value is kept.
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, out Exposure[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current exposure.");
			}
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_GAIN, out Gain[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current Gain.");
			}
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_BRIGHTNESS, out Brightness[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current Brightness.");
			}
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_CONTRAST, out Contrast[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current Contrast.");
			}
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_GAMMA, out Gamma[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current Gamma.");
			}
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_HUE, out Hue[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current Hue.");
			}
			if(!LucamCamera.GetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_SATURATION, out Saturation[iCameraInd], out flags))
			{
				MessageBox.Show("Unable to get current Saturation.");
			}

			if (isCameraA)
			{
				this.textBoxExposureA.Text = (Convert.ToString(Exposure[iCameraInd]));
				this.textBoxGainA.Text = (Convert.ToString(Gain[iCameraInd]));
				this.textBoxBrightnessA.Text = (Convert.ToString(Brightness[iCameraInd]));
				this.textBoxContrastA.Text = (Convert.ToString(Contrast[iCameraInd]));
				this.textBoxGammaA.Text = (Convert.ToString(Gamma[iCameraInd]));
				this.textBoxHueA.Text = (Convert.ToString(Hue[iCameraInd]));
				this.textBoxSaturationA.Text = (Convert.ToString(Saturation[iCameraInd]));
			}
			else
			{
				this.textBoxExposureB.Text = (Convert.ToString(Exposure[iCameraInd]));
				this.textBoxGainB.Text = (Convert.ToString(Gain[iCameraInd]));
				this.textBoxBrightnessB.Text = (Convert.ToString(Brightness[iCameraInd]));
				this.textBoxContrastB.Text = (Convert.ToString(Contrast[iCameraInd]));
				this.textBoxGammaB.Text = (Convert.ToString(Gamma[iCameraInd]));
				this.textBoxHueB.Text = (Convert.ToString(Hue[iCameraInd]));
				this.textBoxSaturationB.Text = (Convert.ToString(Saturation[iCameraInd]));
			}

		}		

		private void buttonUpdateA_Click(object sender, System.EventArgs e)
		{
			this.CameraUpdate(true);
		}

		private void buttonUpdateB_Click(object sender, System.EventArgs e)
		{
			this.CameraUpdate(false);
		}

		/// <summary>
		/// Copies the form's settings for one camera into the arrays and on to the camera. All text
		/// is parsed before any call reaches the camera: Convert.ToInt32 and Convert.ToSingle throw
		/// FormatException on empty or non-numeric text, and Convert.ToUInt16 throws
		/// OverflowException outside 0 to 65535, so a bad entry propagates to the caller before any
		/// setting is sent.
		/// </summary>
		private void CameraUpdate(bool isCameraA)
		{
			int val;
			int iCameraInd;

			if(isCameraA == true)
			{
				iCameraInd = 0;
			}
			else
			{
				iCameraInd = 1;
			}
			if (this.Previewing[iCameraInd]==true)
			{
				// Stops the stream and destroys its window so SetFormat below runs with no display
				// open; display streaming is restarted at the end of the method.
				LucamCamera.StreamVideoControl(this.hCamera[iCameraInd], LUCAM_STREAMING_MODE.STOP_STREAMING, 0);		
				LucamCamera.DestroyDisplayWindow(this.hCamera[iCameraInd]);
			}

			if (isCameraA)
			{
				val = Convert.ToInt32(this.textBoxWidthA.Text);
				FrameFormat[iCameraInd].width = val;
				val = Convert.ToInt32(this.textBoxHeightA.Text);
				FrameFormat[iCameraInd].height = val;
				val = Convert.ToInt32(this.textBoxXOffsetA.Text);
				FrameFormat[iCameraInd].xOffset = val;
				val = Convert.ToInt32(this.textBoxYOffsetA.Text);
				FrameFormat[iCameraInd].yOffset = val;
				val = Convert.ToInt32(this.textBoxSubXA.Text);
				// Example: text "2" is stored as the ushort 2, while "-1" or "70000" throws
				// OverflowException here.
				FrameFormat[iCameraInd].subSample_binning_X = Convert.ToUInt16(val);
				val = Convert.ToInt32(this.textBoxSubYA.Text);
				FrameFormat[iCameraInd].subSample_binning_Y = Convert.ToUInt16(val);
				// 16 Bits selects RAW16, otherwise RAW8; TakeSnapshot uses this choice to size its
				// buffers and to pick the RGB48 or RGB24 conversion.
				if (this.radioButton16BitsA.Checked==true)
				{
					this.FrameFormat[iCameraInd].pixelFormat = LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16;
				}
				else
				{
					this.FrameFormat[iCameraInd].pixelFormat = LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW8;
				}
				if (this.checkBoxBinningA.Checked==true)
				{
					this.FrameFormat[iCameraInd].flagsX = 1;
					this.FrameFormat[iCameraInd].flagsY = 1;
				}
				else
				{
					this.FrameFormat[iCameraInd].flagsX = 0;
					this.FrameFormat[iCameraInd].flagsY = 0;
				}
				// Convert.ToSingle parses with the current culture, the same one Convert.ToString
				// used when CameraRefresh filled these boxes.
				Exposure[iCameraInd] = Convert.ToSingle(this.textBoxExposureA.Text);
				Gain[iCameraInd] = Convert.ToSingle(this.textBoxGainA.Text);
				Brightness[iCameraInd] = Convert.ToSingle(this.textBoxBrightnessA.Text);
				Contrast[iCameraInd] = Convert.ToSingle(this.textBoxContrastA.Text);
				Gamma[iCameraInd] = Convert.ToSingle(this.textBoxGammaA.Text);
				Hue[iCameraInd] = Convert.ToSingle(this.textBoxHueA.Text);
				Saturation[iCameraInd] = Convert.ToSingle(this.textBoxSaturationA.Text);
			}
			else
			{
				val = Convert.ToInt32(this.textBoxWidthB.Text);
				FrameFormat[iCameraInd].width = val;
				val = Convert.ToInt32(this.textBoxHeightB.Text);
				FrameFormat[iCameraInd].height = val;
				val = Convert.ToInt32(this.textBoxXOffsetB.Text);
				FrameFormat[iCameraInd].xOffset = val;
				val = Convert.ToInt32(this.textBoxYOffsetB.Text);
				FrameFormat[iCameraInd].yOffset = val;
				val = Convert.ToInt32(this.textBoxSubXB.Text);
				FrameFormat[iCameraInd].subSample_binning_X = Convert.ToUInt16(val);
				val = Convert.ToInt32(this.textBoxSubYB.Text);
				FrameFormat[iCameraInd].subSample_binning_Y = Convert.ToUInt16(val);
				if (this.radioButton16BitsB.Checked==true)
				{
					this.FrameFormat[iCameraInd].pixelFormat = LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16;
				}
				else
				{
					this.FrameFormat[iCameraInd].pixelFormat = LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW8;
				}
				if (this.checkBoxBinningB.Checked==true)
				{
					this.FrameFormat[iCameraInd].flagsX = 1;
					this.FrameFormat[iCameraInd].flagsY = 1;
				}
				else
				{
					this.FrameFormat[iCameraInd].flagsX = 0;
					this.FrameFormat[iCameraInd].flagsY = 0;
				}
				Exposure[iCameraInd] = Convert.ToSingle(this.textBoxExposureB.Text);
				Gain[iCameraInd] = Convert.ToSingle(this.textBoxGainB.Text);
				Brightness[iCameraInd] = Convert.ToSingle(this.textBoxBrightnessB.Text);
				Contrast[iCameraInd] = Convert.ToSingle(this.textBoxContrastB.Text);
				Gamma[iCameraInd] = Convert.ToSingle(this.textBoxGammaB.Text);
				Hue[iCameraInd] = Convert.ToSingle(this.textBoxHueB.Text);
				Saturation[iCameraInd] = Convert.ToSingle(this.textBoxSaturationB.Text);
			}
			// Replaces the rate read by CameraRefresh, so SetFormat receives this value rather
			// than the camera's previous rate.
			FrameRate[iCameraInd]=1e6f;
			// A refused format is reloaded from the camera once the properties parsed from the
			// GUI are set, so the refresh does not overwrite them. A failed property set is
			// followed by a refresh, which reloads the camera's current values into the text boxes.
			bool formatRefused = !LucamCamera.SetFormat(this.hCamera[iCameraInd], ref this.FrameFormat[iCameraInd], this.FrameRate[iCameraInd]);
			if (formatRefused)
			{
				MessageBox.Show("Unable to set frame format. Updating to old format");
			}
			// Each property is set on its own. A failed one triggers an immediate CameraRefresh,
			// which rewrites all of this camera's text boxes from the camera, including the
			// properties set successfully just before it.
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_EXPOSURE, Exposure[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new exposure. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_GAIN, Gain[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new gain. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_BRIGHTNESS, Brightness[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new brightness. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_CONTRAST, Contrast[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new Contrast. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_GAMMA, Gamma[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new Gamma. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_HUE, Hue[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new Hue. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if(!LucamCamera.SetProperty(hCamera[iCameraInd], LUCAM_PROPERTY.LUCAM_PROP_SATURATION, Saturation[iCameraInd], 0))
			{
				MessageBox.Show("Unable to set new Saturation. Reseting to old values.");
				CameraRefresh(isCameraA);
			}
			if (formatRefused)
			{
				CameraRefresh(isCameraA);
			}

			// Restarts display streaming for a preview stopped at the top; the callbacks
			// registered by CameraPreview stay in place throughout.
			if (this.Previewing[iCameraInd]==true)
			{
				LucamCamera.StreamVideoControl(this.hCamera[iCameraInd], LUCAM_STREAMING_MODE.START_DISPLAY, 0);
				this.BringToFront();
			}
		}

		private void buttonSnapshotA_Click(object sender, System.EventArgs e)
		{
			this.TakeSnapshot(true);
		}

		private void buttonSnapshotB_Click(object sender, System.EventArgs e)
		{
			this.TakeSnapshot(false);
		}

		/// <summary>
		/// Takes one frame from a camera in fast-frame mode, shows the snapshot luminance and
		/// offers to save the frame as an image. CameraUpdate runs first so that FrameFormat,
		/// Exposure and Gain match the form when the snapshot settings are copied from them. The
		/// raw and RGB buffers are fields, so they outlive this call and are freed on the next
		/// snapshot or in Dispose.
		/// </summary>
		private void TakeSnapshot(bool isCameraA)
		{
			int size;
			LUCAM_CONVERSION_COM conversion;
			int iCameraInd;

			// Configure the save file dialog box
			SaveFileDialog saveDialog = new SaveFileDialog();

			if (isCameraA == true)
			{
				iCameraInd = 0;
			}
			else
			{
				iCameraInd = 1;
			}
			// Update the camera with the current settings
			CameraUpdate(isCameraA);

			// Same mapping as the stream context: 1 for camera A, 0 for camera B.
			contextSnapC = Convert.ToInt32(isCameraA);
			// A new callback object is made for every snapshot, constructed with this form.
			LuCamSnapshotCallback snapshotCallback = new LuCamSnapshotCallback(this);
			// The callback id is stored so Dispose can remove it. The previous snapshot's
			// callback is removed first, so each camera keeps one.
			if (this.iSnapshotCallbackId[iCameraInd] >= 0)
			{
				LucamCamera.RemoveSnapshotCallback(this.hCamera[iCameraInd], this.iSnapshotCallbackId[iCameraInd]);
			}
			this.iSnapshotCallbackId[iCameraInd] = LucamCamera.AddSnapshotCallback(this.hCamera[iCameraInd], snapshotCallback, ref contextSnapC);
			// Snapshot settings come from the values CameraUpdate just stored; the four colour
			// gains are fixed at 1.0 here, while the synchronous path sets its own.
			this.LucamSnapshot[iCameraInd].bufferLastFrame = 0;
			this.LucamSnapshot[iCameraInd].exposure = this.Exposure[iCameraInd];
			this.LucamSnapshot[iCameraInd].exposureDelay = 0;
			this.LucamSnapshot[iCameraInd].flReserved1 = 0;
			this.LucamSnapshot[iCameraInd].flReserved2 = 0;
			this.LucamSnapshot[iCameraInd].format = this.FrameFormat[iCameraInd];
			this.LucamSnapshot[iCameraInd].globalGain = this.Gain[iCameraInd];
			this.LucamSnapshot[iCameraInd].gainBlue_Cyan = 1.0f;
			this.LucamSnapshot[iCameraInd].gainGrn1_Yel1=1.0f;
			this.LucamSnapshot[iCameraInd].gainGrn2_Yel2=1.0f;
			this.LucamSnapshot[iCameraInd].gainRed_Mag=1.0f;
			this.LucamSnapshot[iCameraInd].shutterType=LUCAM_SHUTTER_TYPE.GLOBAL_SHUTTER;
			this.LucamSnapshot[iCameraInd].strobeDelay = 0;
			this.LucamSnapshot[iCameraInd].timeout = 3000;
			this.LucamSnapshot[iCameraInd].ulReserved1 = 0;
			this.LucamSnapshot[iCameraInd].ulReserved2 = 0;
			this.LucamSnapshot[iCameraInd].useHwTrigger = 0;
			this.LucamSnapshot[iCameraInd].useStrobe_strobeFlags = 0;

			if (this.FrameBuffer[iCameraInd] != IntPtr.Zero)
			{
				System.Runtime.InteropServices.Marshal.FreeHGlobal(this.FrameBuffer[iCameraInd]);
				this.FrameBuffer[iCameraInd] = IntPtr.Zero;
			}
			if (this.RgbFrame[iCameraInd] != IntPtr.Zero)
			{
				System.Runtime.InteropServices.Marshal.FreeHGlobal(this.RgbFrame[iCameraInd]);
				this.RgbFrame[iCameraInd] = IntPtr.Zero;
			}

			// The raw buffer holds one byte per pixel for RAW8 and two for RAW16; 1280 x 1024
			// gives 1,310,720 bytes, or 2,621,440 for RAW16. The RGB buffer is three times the raw
			// size, which gives 3 bytes per pixel after RAW8 and 6 after RAW16, the sizes RGB24
			// and RGB48 need; for 1280 x 1024 RAW16 that is 7,864,320 bytes.
			size=FrameFormat[iCameraInd].width*FrameFormat[iCameraInd].height;
			if (FrameFormat[iCameraInd].pixelFormat==LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16)
			{
				size*=2;
			}
			this.FrameBuffer[iCameraInd] = System.Runtime.InteropServices.Marshal.AllocHGlobal(size);
			this.RgbFrame[iCameraInd] = System.Runtime.InteropServices.Marshal.AllocHGlobal(size*3);

			// Write 0xFF to the first byte of the frame buffer before taking the snapshot
			System.Runtime.InteropServices.Marshal.WriteByte(this.FrameBuffer[iCameraInd], 0, 255);

			// On failure the method returns with the new buffers still held in the fields; they
			// are released by the next snapshot or by Dispose.
			if(!LucamCamera.EnableFastFrames(hCamera[iCameraInd],ref LucamSnapshot[iCameraInd]))
			{
				int err;
				err=LucamCamera.GetLastError();
				MessageBox.Show("Unable to enable snapshot mode");
				return;
			}
			// Take snapshot

			LucamCamera.TakeFastFrame(this.hCamera[iCameraInd], this.FrameBuffer[iCameraInd].ToInt32());
			// Fast-frame mode is left right after the single frame, so the next snapshot enables
			// it again with fresh settings.
			LucamCamera.DisableFastFrames(hCamera[iCameraInd]);

			if (isCameraA)
			{
				// Shows snapshotLum as it stands after the frame; the value changes only when
				// SnapshotLumA or SnapshotLumB is set.
				this.labelSnapshotLuminanceA.Text = snapshotLum[iCameraInd].ToString();
			}
			else
			{
				this.labelSnapshotLuminanceB.Text = snapshotLum[iCameraInd].ToString();
			}

			saveDialog.Filter = "Bitmap Files (*.bmp)|*.bmp|TIFF Files (*.tif)|*.tif|JPEG Files (*.jpg)|*.jpg|All Files (*.*)|*.*||";
			saveDialog.OverwritePrompt=true;
			saveDialog.Title = "Save snapshot";
			saveDialog.DefaultExt=".bmp";
			saveDialog.FileName="Snapshot.bmp";
			// Cancelling discards only the file; the frame stays in FrameBuffer until the next
			// snapshot or Dispose.
			if (saveDialog.ShowDialog() != DialogResult.OK)
			{
				MessageBox.Show("Snapshot will not be saved.");
				saveDialog.Dispose();
				return;
			}
			// Both conversion branches use these same correction and demosaic settings.
			conversion.CorrectionMatrix = LUCAM_CORRECTION_MATRIX.CM_FLUORESCENT;
			conversion.DemosaicMethod = LUCAM_DEMOSAIC_METHOD.DM_HIGHER_QUALITY;
			// The branch follows the raw format CameraUpdate set: RAW8 becomes RGB24 and RAW16
			// becomes RGB48, each saved with the matching pixel format and the file name chosen in
			// the dialog.
			if (FrameFormat[iCameraInd].pixelFormat==LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW8)
			{
				if (!this.LucamCamera.ConvertFrameToRgb24(this.hCamera[iCameraInd], this.RgbFrame[iCameraInd].ToInt32(), this.FrameBuffer[iCameraInd].ToInt32(), this.FrameFormat[iCameraInd].width, this.FrameFormat[iCameraInd].height, this.FrameFormat[iCameraInd].pixelFormat, ref conversion))
				{
					MessageBox.Show("Unable to convert the frame to RGB.");
					saveDialog.Dispose();
					return;
				}
				if (!this.LucamCamera.SaveImage(this.FrameFormat[iCameraInd].width, this.FrameFormat[iCameraInd].height, LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RGB24, this.RgbFrame[iCameraInd].ToInt32(), saveDialog.FileName))
				{
					MessageBox.Show("Unable to save the file.");
					saveDialog.Dispose();
					return;
				}
                else
                    MessageBox.Show($"{saveDialog.FileName} saved.");
            }
			else if (FrameFormat[iCameraInd].pixelFormat==LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16)
			{
				if (!this.LucamCamera.ConvertFrameToRgb48(this.hCamera[iCameraInd], this.RgbFrame[iCameraInd].ToInt32(), this.FrameBuffer[iCameraInd].ToInt32(), this.FrameFormat[iCameraInd].width, this.FrameFormat[iCameraInd].height, this.FrameFormat[iCameraInd].pixelFormat, ref conversion))
				{
					MessageBox.Show("Unable to convert the frame to RGB.");
					saveDialog.Dispose();
					return;
				}
				if (!this.LucamCamera.SaveImage(this.FrameFormat[iCameraInd].width, this.FrameFormat[iCameraInd].height, LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RGB48, this.RgbFrame[iCameraInd].ToInt32(), saveDialog.FileName))
				{
					MessageBox.Show("Unable to save the file.");
					saveDialog.Dispose();
					return;
				}
                else
                    MessageBox.Show($"{saveDialog.FileName} saved.");
            }
			else
			{
				MessageBox.Show("Pixel format was unrecognized. Snapshot will not be saved");
			}			
			saveDialog.Dispose();
		}

		/// <summary>
		/// Opens the library's property page for camera A, parented to this form's window handle;
		/// the button is enabled only while camera A is connected.
		/// </summary>
		private void buttonVideoPropsA_Click(object sender, System.EventArgs e)
		{
			//Get the handle from this form. Pass it to the cameraCOM to display properties.
			this.LucamCamera.DisplayPropertyPage(this.hCamera[0],this.Handle.ToInt32());
		}

		private void buttonVideoPropsB_Click(object sender, System.EventArgs e)
		{
			//Get the handle from this form. Pass it to the cameraCOM to display properties.
			this.LucamCamera.DisplayPropertyPage(this.hCamera[1],this.Handle.ToInt32());
		}

		/// <summary>
		/// Captures one frame from both cameras at once and saves them under the fixed names
		/// snapshot0.bmp and snapshot1.bmp. Both cameras first get the form's settings, each
		/// camera's snapshot settings are filled from them, both raw buffers are sized for the
		/// larger frame, and the id returned when synchronous snapshots are enabled ties the
		/// enable, take and disable calls together. The unmanaged buffers are local to this call
		/// and are freed before each return.
		/// </summary>
		private void buttonSyncSnaps_Click(object sender, System.EventArgs e)
		{
			int SyncSnapshotId;
			int iFrameBuffSize;
			int iFrameInd;
			int[] pFrameBuffers;
			IntPtr[] hFrame;
			IntPtr hFrameRgb=IntPtr.Zero;
			LUCAM_CONVERSION_COM conversion;

			// Update the cameras with the current GUI values.
			this.CameraUpdate(true);
			// Both updates run before sizing, so FrameFormat holds the formats just sent to the
			// cameras.
			this.CameraUpdate(false);

			// Configure the snapshot.
			// Note: As a test, skew the gain of the blue color channel.
			for (iFrameInd= 0; iFrameInd < 2; iFrameInd++)
			{
				// Same fields as in TakeSnapshot, filled for each camera from its own exposure,
				// format and gain.
				this.LucamSnapshot[iFrameInd].bufferLastFrame = 0;
				this.LucamSnapshot[iFrameInd].exposure = this.Exposure[iFrameInd];
				this.LucamSnapshot[iFrameInd].exposureDelay = 0;
				this.LucamSnapshot[iFrameInd].flReserved1 = 0;
				this.LucamSnapshot[iFrameInd].flReserved2 = 0;
				this.LucamSnapshot[iFrameInd].format = this.FrameFormat[iFrameInd];
				this.LucamSnapshot[iFrameInd].gainBlue_Cyan = 2.46f;
				this.LucamSnapshot[iFrameInd].gainGrn1_Yel1=1.05f;
				this.LucamSnapshot[iFrameInd].gainGrn2_Yel2=1.05f;
				this.LucamSnapshot[iFrameInd].gainRed_Mag=1.05f;
				this.LucamSnapshot[iFrameInd].globalGain = this.Gain[iFrameInd];
				this.LucamSnapshot[iFrameInd].shutterType = LUCAM_SHUTTER_TYPE.GLOBAL_SHUTTER;
				this.LucamSnapshot[iFrameInd].strobeDelay = 0;
				this.LucamSnapshot[iFrameInd].timeout = 3000;
				this.LucamSnapshot[iFrameInd].ulReserved1 = 0;
				this.LucamSnapshot[iFrameInd].ulReserved2 = 0;
				this.LucamSnapshot[iFrameInd].useHwTrigger = 0;
				this.LucamSnapshot[iFrameInd].useStrobe_strobeFlags = 0;				
			}
			// Determine the maximum size of the buffer.
			iFrameInd = 0;
			// The larger pixel area decides, and equal areas pick index 1. Example: A at 640 x 480
			// (307,200 pixels) and B at 1280 x 1024 (1,310,720 pixels) picks B.
			if (FrameFormat[0].width*FrameFormat[0].height > FrameFormat[1].width*FrameFormat[1].height)
			{
				iFrameInd=0;
			}
			else
			{
				iFrameInd=1;
			}
			iFrameBuffSize = FrameFormat[iFrameInd].width*FrameFormat[iFrameInd].height;
			// If either camera is RAW16, the size doubles for both buffers so one size fits both
			// frames: 1,310,720 becomes 2,621,440 bytes.
			if ((FrameFormat[0].pixelFormat == LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16) || (FrameFormat[1].pixelFormat == LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16))
			{
				iFrameBuffSize*=2;
			}
			// Allocate memory for the buffers and turn them into integer pointers
			pFrameBuffers = new int[2];
			hFrame = new IntPtr[2];
			// Each camera gets its own raw buffer of the shared size, while the single RGB buffer
			// is reused for both frames one after the other.
			hFrame[0] = Marshal.AllocHGlobal(iFrameBuffSize);
			hFrame[1] = Marshal.AllocHGlobal(iFrameBuffSize);
			// Buffer addresses are passed to the library calls below as int values.
			pFrameBuffers[0]=hFrame[0].ToInt32();
			pFrameBuffers[1]=hFrame[1].ToInt32();
			// Allocate memory for the rgb frame.
			hFrameRgb = Marshal.AllocHGlobal(iFrameBuffSize*3);
			// Enable synchronous snapshots.
			SyncSnapshotId = LucamCamera.EnableSynchronousSnapshots(2,ref hCamera[0],ref LucamSnapshot[0]);
			// A zero id means the mode was not enabled, so there is nothing to disable and only
			// the buffers are freed.
			if (SyncSnapshotId == 0)
			{
				MessageBox.Show("Failed to enable synchronous snapshots.");
				Marshal.FreeHGlobal(hFrame[0]);
				Marshal.FreeHGlobal(hFrame[1]);
				Marshal.FreeHGlobal(hFrameRgb);
				return;
			}
			// Acquire the synchronous frames.
			if (!LucamCamera.TakeSynchronousSnapshots(SyncSnapshotId,ref pFrameBuffers[0]))
			{
				Marshal.FreeHGlobal(hFrame[0]);
				Marshal.FreeHGlobal(hFrame[1]);
				Marshal.FreeHGlobal(hFrameRgb);
				MessageBox.Show("Failed to take synchronous snapshots.");
				// Once enabled, the mode is disabled even when the capture fails.
				LucamCamera.DisableSynchronousSnapshots(SyncSnapshotId);
				return;
			}
			// Disable (close) the synchronous snapshot mode.
			if (!LucamCamera.DisableSynchronousSnapshots(SyncSnapshotId))
			{
				MessageBox.Show("Failed to disable synchronous snapshot mode.");
			}
			
			// Convert to RGB and save the results as bitmaps.
			conversion.CorrectionMatrix = LUCAM_CORRECTION_MATRIX.CM_FLUORESCENT;
			conversion.DemosaicMethod = LUCAM_DEMOSAIC_METHOD.DM_HIGHER_QUALITY;
			string filename;
			// The RGB buffer is filled and saved for camera 0 before camera 1 overwrites it; a
			// failed conversion skips that camera's save but not the other camera's.
			for (int j=0; j<2;j++)
			{
				if (!LucamCamera.ConvertFrameToRgb24(hCamera[j], hFrameRgb.ToInt32(), pFrameBuffers[j], FrameFormat[j].width, FrameFormat[j].height, FrameFormat[j].pixelFormat, ref conversion))
				{
					MessageBox.Show("Cannot convert snapshot one to RGB24");
					continue;
				}		
				// Example: j = 0 gives "snapshot0.bmp".
				filename = "snapshot"+j+".bmp";
				if (!LucamCamera.SaveImage(FrameFormat[j].width, FrameFormat[j].height, LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RGB24, hFrameRgb.ToInt32(), filename))
				{
					MessageBox.Show("Unable to save "+filename);
				}
                else
                    MessageBox.Show($"{filename} saved.");
			}
			// Release resources
			Marshal.FreeHGlobal(hFrame[0]);
			Marshal.FreeHGlobal(hFrame[1]);
			Marshal.FreeHGlobal(hFrameRgb);
		}
    }
}
