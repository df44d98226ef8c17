' Opens one camera through LuCamApi, shows its frame format, exposure and gain in text boxes,
' writes edited values back, and streams a live preview into PicturePreview. The form-level fields
' hold the open handle, the connection and preview flags, and the last read format, frame rate,
' exposure and gain, and every handler shares them. Connecting runs the Refresh handler before
' enabling the controls. Starting a preview first runs the Update handler. Update stops a running
' preview around its changes. Calls that return a status count as successful only when they return
' 1.
Option Strict Off
Option Explicit On
Friend Class FormMain
	Inherits System.Windows.Forms.Form
	Dim g_lRet As Integer 'Holds error codes
	Dim g_lHandle As Integer 'Holds handle to a camera
	Dim g_bConnected As Boolean 'Indicates connection state
	Dim g_bPreviewing As Boolean 'If in preview mode
	''' <summary>
	''' Filled by CommandRefresh_Click. CommandUpdate_Click overwrites only width, height and
	''' offsets, so every other format field keeps what the camera last reported.
	''' </summary>
	Dim g_lffFormat As LuCamApi.LUCAM_FRAME_FORMAT 'Standard frame format
	Dim g_sFrameRate As Single 'Frame rate
	Dim g_sExposure As Single 'Exposure value
	Dim g_sGain As Single 'Gain value
	Dim g_lFlags As Integer 'Fixed parameter to property functions
	
	
	''' <summary>
	''' Rebuilds the flag sum from both check boxes, so either change sends the combined state. For
	''' example, both checked sends LUCAM_PROP_FLIPPING_X + LUCAM_PROP_FLIPPING_Y, and neither
	''' checked sends 0. The boxes are enabled only while previewing.
	''' </summary>
	Private Sub CheckFlipHorizontal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckFlipHorizontal.CheckStateChanged
		Dim lFlippingFlags As Single
		lFlippingFlags = 0 'Default State
		If CheckFlipHorizontal.CheckState Then
			lFlippingFlags = lFlippingFlags + LuCamApi.LUCAM_PROP_FLIPPING_X 'Mirror about x-axis
		End If
		If CheckFlipVertical.CheckState Then
			lFlippingFlags = lFlippingFlags + LuCamApi.LUCAM_PROP_FLIPPING_Y
		End If
		g_lRet = LuCamApi.LucamSetProperty(g_lHandle, LuCamApi.LUCAM_PROP_FLIPPING, lFlippingFlags, g_lFlags)
		If g_lRet <> 1 Then
			MsgBox("Unable to toggle flip mode")
		End If
	End Sub
	
	''' <summary>
	''' Identical to the horizontal handler, so both boxes always produce the same combined value
	''' whichever one changed.
	''' </summary>
	Private Sub CheckFlipVertical_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckFlipVertical.CheckStateChanged
		Dim lFlippingFlags As Single
		lFlippingFlags = 0 'Default State
		If CheckFlipHorizontal.CheckState Then
			lFlippingFlags = lFlippingFlags + LuCamApi.LUCAM_PROP_FLIPPING_X 'Mirror about x-axis
		End If
		If CheckFlipVertical.CheckState Then
			lFlippingFlags = lFlippingFlags + LuCamApi.LUCAM_PROP_FLIPPING_Y
		End If
		g_lRet = LuCamApi.LucamSetProperty(g_lHandle, LuCamApi.LUCAM_PROP_FLIPPING, lFlippingFlags, g_lFlags)
		If g_lRet <> 1 Then
			MsgBox("Unable to toggle flip mode")
		End If
	End Sub
	
	Private Sub CommandConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandConnect.Click
		If g_bConnected Then 'If we have a camera connected
			If g_lHandle <> 0 Then
				' The preview handler toggles, so calling it while previewing stops the stream
				' before the handle is closed.
				If g_bPreviewing Then
					CommandPreview_Click(CommandPreview, New System.EventArgs())
				End If
				g_lRet = LuCamApi.LucamCameraClose(g_lHandle)
				If g_lRet <> 1 Then
					MsgBox("Could not close the camera properly.")
				End If
			End If
			
			' Cleared even when the close call failed, so the form always returns to its
			' disconnected state.
			g_lHandle = 0
			g_bConnected = False
			CommandConnect.Text = "Connect"
			LabelCamExposure.Enabled = False
			LabelCamGain.Enabled = False
			LabelCamHeight.Enabled = False
			LabelCamWidth.Enabled = False
			LabelCamXOffset.Enabled = False
			LabelCamYOffset.Enabled = False
			TextCamExposure.Enabled = False
			TextCamGain.Enabled = False
			TextCamHeight.Enabled = False
			TextCamWidth.Enabled = False
			TextCamXOffset.Enabled = False
			TextCamYOffset.Enabled = False
			CommandUpdate.Enabled = False
			CommandRefresh.Enabled = False
			CommandPreview.Enabled = False
		Else
			g_lHandle = LuCamApi.LucamCameraOpen(1) 'Open the next LUCAM camera
			' A nonzero handle is the only sign of success here. Zero leaves every control
			' disabled.
			If g_lHandle <> 0 Then
				g_bConnected = True
				CommandConnect.Text = "Disconnect"
				
				' Runs before the controls are enabled, so the text boxes hold the camera's values
				' before Update or Preview can send them back.
				CommandRefresh_Click(CommandRefresh, New System.EventArgs())
				LabelCamExposure.Enabled = True
				
				LabelCamGain.Enabled = True
				LabelCamHeight.Enabled = True
				LabelCamWidth.Enabled = True
				LabelCamXOffset.Enabled = True
				LabelCamYOffset.Enabled = True
				TextCamExposure.Enabled = True
				TextCamGain.Enabled = True
				TextCamHeight.Enabled = True
				TextCamWidth.Enabled = True
				TextCamXOffset.Enabled = True
				TextCamYOffset.Enabled = True
				CommandUpdate.Enabled = True
				CommandRefresh.Enabled = True
				CommandPreview.Enabled = True
			Else
				MsgBox("No cameras present.")
			End If
		End If
	End Sub
	
	Private Sub CommandPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandPreview.Click
		Dim szError As String
		
		If g_bPreviewing Then
			g_lRet = LuCamApi.LucamStreamVideoControl(g_lHandle, LuCamApi.STOP_STREAMING, PicturePreview.Handle.ToInt32) 'Set the stream
			' On failure g_bPreviewing stays True and the button keeps reading "Stop", so the user
			' can retry.
			If g_lRet = 1 Then
				g_bPreviewing = False
				CommandPreview.Text = "Preview"
				CheckFlipHorizontal.Enabled = False
				CheckFlipVertical.Enabled = False
			Else
				szError = "Could not stop stream video. Error " & Str(LuCamApi.LucamGetLastError())
				MsgBox(szError)
			End If
		Else
			' g_bPreviewing is False here, so Update applies the text-box values without
			' re-entering this handler. The stream is attempted even if Update reported a failure.
			CommandUpdate_Click(CommandUpdate, New System.EventArgs())
			g_lRet = LuCamApi.LucamStreamVideoControl(g_lHandle, LuCamApi.START_DISPLAY, PicturePreview.Handle.ToInt32) 'Set the stream
			If g_lRet = 1 Then
				g_bPreviewing = True
				CommandPreview.Text = "Stop"
				CheckFlipHorizontal.Enabled = True
				CheckFlipVertical.Enabled = True
			Else
				szError = "Could not stream video. Error " & Str(LuCamApi.LucamGetLastError())
				MsgBox(szError)
			End If
		End If
	End Sub
	
	Private Sub CommandRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandRefresh.Click
		' Each of the three reads is checked separately. A failed read shows a message, leaves its
		' text boxes unchanged and moves on to the next.
		g_lRet = LuCamApi.LucamGetFormat(g_lHandle, g_lffFormat, g_sFrameRate)
		If g_lRet <> 1 Then
			MsgBox("Could not get format.")
		Else
			TextCamWidth.Text = Str(g_lffFormat.width)
			TextCamHeight.Text = Str(g_lffFormat.height)
			TextCamXOffset.Text = Str(g_lffFormat.xOffset)
			TextCamYOffset.Text = Str(g_lffFormat.yOffset)
		End If
		
		g_lRet = LuCamApi.LucamGetProperty(g_lHandle, LuCamApi.LUCAM_PROP_EXPOSURE, g_sExposure, g_lFlags)
		If g_lRet <> 1 Then
			MsgBox("Could not get exposure.")
		Else
			TextCamExposure.Text = Str(g_sExposure)
		End If
		
		g_lRet = LuCamApi.LucamGetProperty(g_lHandle, LuCamApi.LUCAM_PROP_GAIN, g_sGain, g_lFlags)
		If g_lRet <> 1 Then
			MsgBox("Could not get gain.")
		Else
			TextCamGain.Text = Str(g_sGain)
		End If
	End Sub
	
	Private Sub CommandUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandUpdate.Click
		
		Dim bPreview As Boolean
		
		' CShort and CSng throw on text that is not numeric. CShort also throws on values outside
		' -32768 to 32767, and that happens before the preview is touched.
		g_lffFormat.width = CShort(TextCamWidth.Text)
		g_lffFormat.height = CShort(TextCamHeight.Text)
		g_lffFormat.xOffset = CShort(TextCamXOffset.Text)
		g_lffFormat.yOffset = CShort(TextCamYOffset.Text)
		g_sExposure = CSng(TextCamExposure.Text)
		g_sGain = CSng(TextCamGain.Text)
		
		' Saved because calling the preview handler flips g_bPreviewing to False, and the restart
		' below needs the earlier state.
		bPreview = g_bPreviewing
		If g_bPreviewing Then
			CommandPreview_Click(CommandPreview, New System.EventArgs())
		End If
		
		g_lRet = LuCamApi.LucamSetFormat(g_lHandle, g_lffFormat, g_sFrameRate + 1)
		If g_lRet <> 1 Then
			MsgBox("Could not set format.")
		Else
			g_lRet = LuCamApi.LucamSetProperty(g_lHandle, LuCamApi.LUCAM_PROP_EXPOSURE, g_sExposure, g_lFlags)
			If g_lRet <> 1 Then
				MsgBox("Could not set exposure.")
			Else
				g_lRet = LuCamApi.LucamSetProperty(g_lHandle, LuCamApi.LUCAM_PROP_GAIN, g_sGain, g_lFlags)
				If g_lRet <> 1 Then
					MsgBox("Could not set gain.")
				Else
					' The preview restarts only when format, exposure and gain were all set. Any
					' failure leaves it stopped.
					If bPreview Then
						CommandPreview_Click(CommandPreview, New System.EventArgs())
					End If
				End If
			End If
		End If
	End Sub
	
	Private Sub FormMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Runs before any other LuCamApi call. The reset fields make the form start disconnected
		' with the property flags at 0.
		LuCamApi.LucamSetupVariables()
		g_lHandle = 0
		g_lFlags = 0
		g_bConnected = False
		g_bPreviewing = False
	End Sub
	
	
	Private Sub FormMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Under Option Strict Off the handle is tested as a Boolean, so any nonzero handle counts
		' as connected.
		If g_lHandle Then 'If we have a camera connected
			If g_bPreviewing Then
				CommandPreview_Click(CommandPreview, New System.EventArgs())
			End If
			g_lRet = LuCamApi.LucamCameraClose(g_lHandle)
			If g_lRet <> 1 Then
				MsgBox("Could not close camera properly.")
			End If
		End If
		g_lHandle = 0
	End Sub
	
	Private Sub PicturePreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicturePreview.Click
		
	End Sub
End Class
