/*
 * Drives the SyncSnapsCS main form by filling its text boxes and clicking its buttons. It then
 * checks both the form's private controls, read by field name, and the camera itself through a
 * separate lucamCOMClass. xUnit builds a new instance for each test, so each test starts with a
 * freshly shown form that Dispose closes. Clicks that may open a message box or a file dialog run
 * inside Answer, and the list of texts it returns is asserted. Frame and AssertImageOf check saved
 * files against a retaken snapshot.
 */
using System;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using LUCAMAPICOMLib;
using Xunit;
using static SyncSnapsCS.Tests.Dialogs;

namespace SyncSnapsCS.Tests
{
    public class FormMainTests : IDisposable
    {
        readonly FormMain form = new FormMain();
        readonly lucamCOMClass camera = new lucamCOMClass();

        public FormMainTests()
        {
            // Set before the form is shown and before any camera is opened.
            Environment.SetEnvironmentVariable("LUCAM_CAMERAS", "2");
            form.Show();
            Pump(50);
        }

        public void Dispose()
        {
            // A test may already have closed the form, which disposes it. Closing through Answer
            // replies to any message shown on the way.
            if (!form.IsDisposed)
                Answer(form.Close);
        }

        /// <summary>
        /// These helpers find the form's controls by private field name, so renaming a control in
        /// the form breaks the tests here.
        /// </summary>
        Button Button(string name) { return Control<Button>(form, name); }
        TextBox Box(string name) { return Control<TextBox>(form, name); }
        string Label(string name) { return Control<Label>(form, name).Text; }

        int Connect(string side)
        {
            // A successful connect must show no message at all.
            Assert.Empty(Answer(Button("buttonConnect" + side).PerformClick));
            // Opens the camera number from the form's box again through the test's own wrapper,
            // giving the handle that the later checks and Frame use.
            return camera.CameraOpen(Convert.ToInt32(Box("textBoxCamera" + side).Text));
        }

        // The frame that the camera gives for the snapshot settings that the form uses.
        byte[] Frame(int hCamera, float exposure, float gain)
        {
            var snapshot = new LUCAM_SNAPSHOT_COM { exposure = exposure, globalGain = gain };
            float rate;
            camera.GetFormat(hCamera, out snapshot.format, out rate);
            // One byte a pixel unless the format is RAW16: a 1280 × 1024 RAW8 frame gives
            // 1,310,720 bytes.
            int size = snapshot.format.width * snapshot.format.height * (snapshot.format.pixelFormat == LUCAM_PIXEL_FORMAT.PIXEL_FORMAT_RAW16 ? 2 : 1);
            IntPtr buffer = Marshal.AllocHGlobal(size);
            Assert.True(camera.TakeSnapshot(hCamera, ref snapshot, buffer.ToInt32()));
            var frame = new byte[size];
            Marshal.Copy(buffer, frame, 0, size);
            Marshal.FreeHGlobal(buffer);
            return frame;
        }

        static void AssertImageOf(byte[] frame, int width, string path, int bytesPerPixel = 1)
        {
            using (var image = new Bitmap(path))
            {
                // The frame's row count must match the image: 1,310,720 / 1 / 1280 = 1024 rows.
                Assert.Equal(frame.Length / bytesPerPixel / width, image.Height);
                foreach (var p in new[] { new Point(0, 0), new Point(37, 11), new Point(width - 1, image.Height - 1) })
                {
                    // Takes the last byte of the pixel and expects a gray of that level. With two
                    // bytes a pixel, point (37, 11) in a 1280-wide frame reads index (11 × 1280 +
                    // 37) × 2 + 1 = 28,235.
                    byte level = frame[(p.Y * width + p.X) * bytesPerPixel + bytesPerPixel - 1];
                    Assert.Equal(Color.FromArgb(level, level, level), image.GetPixel(p.X, p.Y));
                }
            }
        }

        [Fact]
        public void ConnectFillsTheBoxesAndTwoCamerasTurnOnSyncSnaps()
        {
            int a = Connect("A");
            // Connecting fills the boxes from the camera, here a width of 1280 and an exposure of
            // 10.
            Assert.Equal("1280", Box("textBoxWidthA").Text);
            Assert.Equal("10", Box("textBoxExposureA").Text);
            Assert.Equal("Disconnect", Button("buttonConnectA").Text);

            // Side A already holds camera 1, so side B must refuse it with this message.
            Box("textBoxCameraB").Text = "1";
            Assert.Equal(new[] { "Already connected to this camera through other Camera options. Try a different camera number." },
                Answer(Button("buttonConnectB").PerformClick));
            Box("textBoxCameraB").Text = "2";
            Connect("B");
            Assert.True(Button("buttonSyncSnapsA").Enabled);

            Button("buttonConnectA").PerformClick();
            Assert.False(Button("buttonSyncSnapsB").Enabled);
            int width, height;
            // The handle the test opened is expected to stop working once the form has
            // disconnected that camera.
            Assert.False(camera.GetResolutionSize(a, out width, out height));
        }

        [Fact]
        public void ASecondCameraThatDoesNotOpenLeavesSyncSnapsOff()
        {
            Connect("A");
            Box("textBoxCameraB").Text = "3";
            Assert.Equal(new[] { "Cannot open camera." }, Answer(Button("buttonConnectB").PerformClick));
            Assert.False(Button("buttonSyncSnapsA").Enabled);
        }

        [Fact]
        public void RefreshReadsTheCamerasSettings()
        {
            int b = Connect("B");
            // These are set through the test's handle rather than the form, so Refresh must read
            // them back from the camera.
            camera.SetProperty(b, LUCAM_PROPERTY.LUCAM_PROP_BRIGHTNESS, 2.5f, 0);
            camera.SetProperty(b, LUCAM_PROPERTY.LUCAM_PROP_HUE, -30, 0);
            Button("buttonRefreshB").PerformClick();
            Assert.Equal("2.5", Box("textBoxBrightnessB").Text);
            Assert.Equal("-30", Box("textBoxHueB").Text);
        }

        [Fact]
        public void UpdateSetsTheCameraAndARefusedValueIsReadBack()
        {
            int a = Connect("A");
            Box("textBoxWidthA").Text = "640";
            Box("textBoxSubXA").Text = "2";
            Box("textBoxGammaA").Text = "2.2";
            Assert.Empty(Answer(Button("buttonUpdateA").PerformClick));
            LUCAM_FRAME_FORMAT_COM format;
            float rate, gamma;
            int flags;
            camera.GetFormat(a, out format, out rate);
            Assert.Equal(640, format.width);
            Assert.Equal(2, format.subSample_binning_X);
            camera.GetProperty(a, LUCAM_PROPERTY.LUCAM_PROP_GAMMA, out gamma, out flags);
            Assert.Equal(2.2f, gamma);

            // Update must report the refused gain and put the earlier value 1 back in the box.
            Box("textBoxGainA").Text = "100";
            Assert.Equal(new[] { "Unable to set new gain. Reseting to old values." }, Answer(Button("buttonUpdateA").PerformClick));
            Assert.Equal("1", Box("textBoxGainA").Text);
            // A width of 2000, wider than the 1280 seen at connect, must be refused, and the box
            // must be reset to 640, the width set earlier in this test.
            Box("textBoxWidthA").Text = "2000";
            Assert.Equal(new[] { "Unable to set frame format. Updating to old format" }, Answer(Button("buttonUpdateA").PerformClick));
            Assert.Equal("640", Box("textBoxWidthA").Text);
        }

        [Fact]
        public void PreviewCountsFramesAndShowsTheirLuminanceUntilStopped()
        {
            Connect("A");
            Box("textBoxWidthA").Text = "320";
            Box("textBoxHeightA").Text = "240";
            Button("buttonPreviewA").PerformClick();
            Assert.Equal("Stop", Button("buttonPreviewA").Text);
            // Pumps instead of sleeping, so the form's messages and timers run and its labels
            // update.
            Pump(1500);
            Assert.True(form.FrameCountA > 0);
            Assert.True(Convert.ToInt64(Label("labelFrameCountA")) > 0);
            Assert.True(Convert.ToInt64(Label("labelPreviewLuminanceA")) > 0);

            Assert.Empty(Answer(Button("buttonPreviewA").PerformClick));
            long stopped = form.FrameCountA;
            Pump(300);
            Assert.Equal(stopped, form.FrameCountA);
        }

        [Fact]
        public void DisconnectWhilePreviewingStopsThePreviewFirst()
        {
            Connect("A");
            Button("buttonPreviewA").PerformClick();
            Assert.Empty(Answer(Button("buttonConnectA").PerformClick));
            Assert.Equal("Preview", Button("buttonPreviewA").Text);

            // Connecting and previewing again must work, showing that the disconnect left the
            // camera able to stream.
            Connect("A");
            Assert.Empty(Answer(Button("buttonPreviewA").PerformClick));
            Assert.Equal("Stop", Button("buttonPreviewA").Text);
        }

        [Fact]
        public void SnapshotIsSavedAsRgb24OrRgb48OrNotAtAll()
        {
            int a = Connect("A");
            string path = Path.Combine(Path.GetTempPath(), "snap8.bmp");
            // Deleting any old file first keeps a leftover image from passing the check.
            File.Delete(path);
            // The path is typed into the save dialog, and the form's only message must be that the
            // file was saved.
            Assert.Equal(new[] { path + " saved." }, Answer(Button("buttonSnapshotA").PerformClick, path));
            // Exposure 10 and gain 1 are the form's starting values, so a snapshot retaken with
            // them gives the frame the form saved.
            byte[] frame = Frame(a, 10, 1);
            AssertImageOf(frame, 1280, path);
            long sum = 0;
            foreach (byte b in frame) sum += b;
            // The label holds the whole-number mean of all bytes: a sum of 130,000,000 over
            // 1,310,720 bytes gives 99.
            Assert.Equal((sum / frame.Length).ToString(), Label("labelSnapshotLuminanceA"));

            Control<RadioButton>(form, "radioButton16BitsA").Checked = true;
            path = Path.Combine(Path.GetTempPath(), "snap16.png");
            File.Delete(path);
            Assert.Equal(new[] { path + " saved." }, Answer(Button("buttonSnapshotA").PerformClick, path));
            // The 16-bit frame has two bytes a pixel, so AssertImageOf reads the second byte of
            // each pixel.
            AssertImageOf(Frame(a, 10, 1), 1280, path, 2);

            // With no file name the dialog is cancelled and nothing is saved.
            Assert.Equal(new[] { "Snapshot will not be saved." }, Answer(Button("buttonSnapshotA").PerformClick));
        }

        [Fact]
        public void VideoPropsOpensTheCamerasPropertyPage()
        {
            Connect("B");
            Assert.Empty(Answer(Button("buttonVideoPropsB").PerformClick));
        }

        [Fact]
        public void SyncSnapsSavesBothCamerasFrames()
        {
            int a = Connect("A"), b = Connect("B");
            // A different exposure on B makes the two saved files differ, so a swap between them
            // would fail the checks below.
            Box("textBoxExposureB").Text = "20";
            File.Delete("snapshot0.bmp");
            File.Delete("snapshot1.bmp");
            Assert.Equal(new[] { "snapshot0.bmp saved.", "snapshot1.bmp saved." }, Answer(Button("buttonSyncSnapsA").PerformClick));
            AssertImageOf(Frame(a, 10, 1), 1280, "snapshot0.bmp");
            AssertImageOf(Frame(b, 20, 1), 1280, "snapshot1.bmp");
        }

        [Fact]
        public void ClosingStopsThePreviewAndDisconnects()
        {
            int a = Connect("A");
            Button("buttonPreviewA").PerformClick();
            // Closing while a preview runs must show no message and must leave the camera closed.
            Assert.Empty(Answer(form.Close));
            int width, height;
            Assert.False(camera.GetResolutionSize(a, out width, out height));
        }
    }
}
