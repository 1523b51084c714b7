' Implements the handlers for the channel radio buttons (optCH3, optCH4) and the
' channel-visibility check boxes (chkCH1, chkCH2) of a four-channel waveform display. Each handler
' rebuilds the whole plot in picBox and the info panel in picStatus from shared form state. That
' state includes the per-channel scales intVdiv and sgl0py, the X-marker state imin/imax/i0pt/sd0,
' and the sample arrays sngCH1 to sngCH4. Every redraw follows the same order: erase, create a new
' framed bitmap, plot the traces with WriteFig3, call rmProto, draw the cursors, then assign the
' images.
Option Explicit On 

Partial Public Class FMOSCL
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Runs whenever optCH3 is checked or unchecked, because CheckedChanged fires in both cases. It
	''' loads channel 3's volt/div and vertical offset into the shared trkVolt, trk0py and lblVdiv
	''' controls. The plot is redrawn only when X-marker mode (chkXmove) is on.
	''' </summary>
	Private Sub optCH3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCH3.CheckedChanged

		' Index (1 to 4) of the selected channel that has a file loaded; 0 means none, and then
		' sd0 is not sampled.
		Dim i	As Integer
		' Column of the sample arrays that is read at the marker; always 1 here.
		Dim j As Integer
		' Refers to the sample array of the selected channel, so one indexing expression works for
		' any channel.
		Dim values(,) As Single


		' Synchrolise le control trkVolt
		trkVolt.Value = intVdiv(3)
		' Synchrolise le control trk0py
		trk0py.Value = CInt(sgl0py(3))
		' Synchronise le libellé lblVdiv
		lblVdiv.Text = strVDiv(intVdiv(3))

		' Everything below is skipped when X-marker mode is off, so toggling the radio button then
		' only updates the scale controls.
		If chkXmove.Checked = True Then

			' Synchronise le control de trkMove pour déplacement des X
			If cmbListFile3.SelectedItem = "" Then
				' Aucun fichier sélectionné pour ce canal
				' On met à 0 toutes les valeurs de ce canal
				imin(3) = 0
				' Resetting the range and marker to 0 with no file leaves the trackbar at 0..0, so
				' Value stays inside the range and stale marker data from an earlier file is
				' dropped.
				imax(3) = 0
				i0pt(3) = 0
				it0(3) = 0
				sd0(3) = 0
				' On affecte cette valeur au trkbar
				trkXMove.Minimum = imin(3)
				' Minimum and Maximum are set before Value so that Value lands inside the new
				' range; a TrackBar rejects a Value outside its range.
				trkXMove.Maximum = imax(3)
				trkXMove.Value = i0pt(3)
			Else
				' Un fichier a été sélectionné pour cette voie
				trkXMove.Minimum = imin(3)
				' With a file loaded, the range and position kept for channel 3 are restored
				' unchanged.
				trkXMove.Maximum = imax(3)
				trkXMove.Value = i0pt(3)
			End If

			' Erase Cursor
			objBMP = EraseCursor(objBMP, PadX, PadY)
			' Erase InfoXV
			objInfBMP = EraseInfXV(objInfBMP, 10, PadY)

			' A fresh bitmap replaces the old one only if some channel is visible; otherwise the
			' erased bitmap is kept.
			If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
				' The bitmap is rebuilt at the current picBox size, so a resized box is picked up
				' here.
				objBMP = New Bitmap(picBox.Width, picBox.Height)
				objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
			End If

			' j fixes the sample column read at the marker index.
			j = 1 ' index des X (seulement X1)
			' i must start at 0 so that a selection without a loaded file leaves sd0 untouched.
			i = 0 ' flag pour bcl des plots
			' The selected channel's cursor uses trk0py.Value, which was just set from sgl0py(3).
			' The matching cursor is drawn again later at its own offset.
			If optCH1.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
			End If
			If optCH2.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
			End If
			If optCH3.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
			End If
			If optCH4.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
			End If

			' The tests run in order, so if several were true the last one would win. Example:
			' optCH2 checked with a file loaded gives i = 2 and values = sngCH2.
			If optCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
				i = 1
				values = sngCH1
			End If
			If optCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
				i = 2
				values = sngCH2
			End If
			If optCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
				i = 3
				values = sngCH3
			End If
			If optCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
				i = 4
				values = sngCH4
			End If
			' sd0(i) becomes the sample under the X marker. For example, with i = 2 and i0pt(2) =
			' 150 it reads sngCH2(150, 1).
			If i <> 0 Then sd0(i) = values(i0pt(i), j)

			' Each visible channel with a file is plotted with its own volt/div and offset. All
			' channels receive the selected channel's marker value sd0(i) and the same time base.
			If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
				sgl0px, sgl0py(1), sd0(i), sngCH1, col(0))
				' Only the selected channel writes the X/value readout, in its cursor color.
				If optCH1.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(0))
			End If
			If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
				sgl0px, sgl0py(2), sd0(i), sngCH2, col(1))
				If optCH2.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(1))
			End If
			If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
				sgl0px, sgl0py(3), sd0(i), sngCH3, col(2))
				If optCH3.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(2))
			End If
			If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
				sgl0px, sgl0py(4), sd0(i), sngCH4, col(3))
				If optCH4.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(3))
			End If

			' rmProto runs after all traces are plotted and before the cursors, so the cursors are
			' drawn on top.
			If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
				objBMP = rmProto(objBMP, PadX, PadY)
			End If
			' Cursors are drawn for every visible channel, even one without a file, each at its
			' own stored vertical offset.
			If chkCH1.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
			If chkCH2.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
			If chkCH3.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
			If chkCH4.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))

			' The bitmaps are assigned only at the end, so the picture box never shows a
			' half-built plot.
			picBox.Image = objBMP
			picStatus.Image = objInfBMP
		End If
	End Sub


	''' <summary>
	''' Does the same work as the channel 3 handler, but for channel 4. It syncs trkVolt, trk0py and
	''' lblVdiv from slot 4 and redraws only in X-marker mode. Any change to the redraw sequence
	''' must be made in both handlers.
	''' </summary>
	Private Sub optCH4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCH4.CheckedChanged

		Dim i	As Integer
		Dim j As Integer
		Dim values(,) As Single

		' Synchrolise le control trkVolt
		trkVolt.Value = intVdiv(4)
		' Synchrolise le control trk0py
		trk0py.Value = CInt(sgl0py(4))
		' Synchronise le libellé lblVdiv
		lblVdiv.Text = strVDiv(intVdiv(4))

		' As for channel 3, nothing is redrawn unless X-marker mode is on.
		If chkXmove.Checked = True Then

			' Synchronise le control de trkMove pour déplacement des X
			If cmbListFile4.SelectedItem = "" Then
				' Aucun fichier sélectionné pour ce canal
				' On met à 0 toutes les valeurs de ce canal
				imin(4) = 0
				imax(4) = 0
				' With no file on channel 4, its marker state is zeroed so the trackbar range
				' becomes 0..0.
				i0pt(4) = 0
				it0(4) = 0
				sd0(4) = 0
				' On affecte cette valeur au trkbar
				trkXMove.Minimum = imin(4)
				' The range is set before Value to keep Value within bounds.
				trkXMove.Maximum = imax(4)
				trkXMove.Value = i0pt(4)
			Else
				' Un fichier a été sélectionné pour cette voie
				trkXMove.Minimum = imin(4)
				trkXMove.Maximum = imax(4)
				trkXMove.Value = i0pt(4)
			End If

			' Erase Cursor
			objBMP = EraseCursor(objBMP, PadX, PadY)
			' Erase InfoXV
			objInfBMP = EraseInfXV(objInfBMP, 10, PadY)

			' A new framed bitmap is built only if at least one channel is shown.
			If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
				objBMP = New Bitmap(picBox.Width, picBox.Height)
				objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
			End If

			j = 1 ' index des X (seulement X1)
			' Starts with no channel selected, so sd0 is sampled only for a selected channel that
			' has a file.
			i = 0 ' flag pour bcl des plots
			If optCH1.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
			End If
			If optCH2.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
			End If
			If optCH3.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
			End If
			If optCH4.Checked = True Then
				objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
			End If

			If optCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
				i = 1
				values = sngCH1
			End If
			If optCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
				i = 2
				values = sngCH2
			End If
			If optCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
				i = 3
				values = sngCH3
			End If
			If optCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
				i = 4
				values = sngCH4
			End If
			' The sample at the marker position i0pt(i), column 1, of the selected channel becomes
			' that channel's displayed marker value.
			If i <> 0 Then sd0(i) = values(i0pt(i), j)

			If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
				sgl0px, sgl0py(1), sd0(i), sngCH1, col(0))
				If optCH1.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(0))
			End If
			If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
				sgl0px, sgl0py(2), sd0(i), sngCH2, col(1))
				If optCH2.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(1))
			End If
			If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
				sgl0px, sgl0py(3), sd0(i), sngCH3, col(2))
				If optCH3.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(2))
			End If
			' Channel 4 is plotted with its own scale and offset but with the marker value of
			' whichever channel is selected.
			If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
				objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
				sgl0px, sgl0py(4), sd0(i), sngCH4, col(3))
				If optCH4.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, i, sd0(i), colc(3))
			End If

			' The order of plots, rmProto and then cursors matches the other handlers.
			If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
				objBMP = rmProto(objBMP, PadX, PadY)
			End If
			If chkCH1.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
			If chkCH2.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
			If chkCH3.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
			If chkCH4.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))

			' The finished bitmaps are published to both picture boxes together.
			picBox.Image = objBMP
			picStatus.Image = objInfBMP
		End If
	End Sub

	''' <summary>
	''' Rebuilds the plot and the info panel whenever channel 1 is shown or hidden. The body does
	''' not depend on which box changed, so hiding a channel just means it is skipped during the
	''' rebuild. Unlike the radio handlers, it redraws whether or not X-marker mode is on.
	''' </summary>
	Private Sub chkCH1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCH1.CheckedChanged
		Dim index As Integer

		' The info text is fully erased here because WriteInfo2 below rewrites one line per
		' visible channel.
		objBMP = EraseCursor(objBMP, PadX, PadY)
		objInfBMP = EraseInfo(objInfBMP, 10, PadY)
		objInfBMP = EraseInfXV(objInfBMP, 10, PadY)
		' The bitmap is always recreated and framed, even when every channel is now hidden,
		' leaving an empty frame.
		objBMP = New Bitmap(picBox.Width, picBox.Height)
		objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
		' index takes the selected radio channel; with several true the last one checked wins. It
		' chooses which sd0 entry and cursor color the traces and readout use.
		If optCH1.Checked = True Then index = 1
		If optCH2.Checked = True Then index = 2
		If optCH3.Checked = True Then index = 3
		If optCH4.Checked = True Then index = 4
		' Each visible channel with a file is plotted using the stored marker value sd0(index);
		' this handler does not resample it.
		If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
			sgl0px, sgl0py(1), sd0(index), sngCH1, col(0))
			' The X/value readout is written only in X-marker mode, in the selected channel's
			' cursor color (colc is 0-based, hence index - 1).
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
			sgl0px, sgl0py(2), sd0(index), sngCH2, col(1))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
			sgl0px, sgl0py(3), sd0(index), sngCH3, col(2))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
			sgl0px, sgl0py(4), sd0(index), sngCH4, col(3))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		' Cursors go on top of the traces, so rmProto runs between plotting and cursor drawing.
		If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
			objBMP = rmProto(objBMP, PadX, PadY)
		End If
		' Each visible channel gets a cursor at its own offset and an info line with its number,
		' the shared time/div label and its own volt/div label.
		If chkCH1.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 1, strTdiv(intTdiv), strVDiv(intVdiv(1)), colc(0))
		End If
		If chkCH2.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 2, strTdiv(intTdiv), strVDiv(intVdiv(2)), colc(1))
		End If
		If chkCH3.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 3, strTdiv(intTdiv), strVDiv(intVdiv(3)), colc(2))
		End If
		If chkCH4.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 4, strTdiv(intTdiv), strVDiv(intVdiv(4)), colc(3))
		End If
		' Both images are replaced only after the rebuild is complete.
		picBox.Image = objBMP
		picStatus.Image = objInfBMP
	End Sub

	''' <summary>
	''' Runs the same full rebuild as the channel 1 handler, here when channel 2 is shown or hidden.
	''' Because the code is identical, any change to the sequence must be made in both handlers.
	''' </summary>
	Private Sub chkCH2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCH2.CheckedChanged
		Dim index As Integer

		' The cursor, the info text and the XV readout are all erased, because every one of them
		' is redrawn from the current check-box state.
		objBMP = EraseCursor(objBMP, PadX, PadY)
		objInfBMP = EraseInfo(objInfBMP, 10, PadY)
		objInfBMP = EraseInfXV(objInfBMP, 10, PadY)
		objBMP = New Bitmap(picBox.Width, picBox.Height)
		objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
		' The selected radio channel sets index, which chooses sd0 and the readout color below.
		If optCH1.Checked = True Then index = 1
		If optCH2.Checked = True Then index = 2
		If optCH3.Checked = True Then index = 3
		If optCH4.Checked = True Then index = 4
		If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
			sgl0px, sgl0py(1), sd0(index), sngCH1, col(0))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		' Channel 2 is plotted only if it is visible and a file is selected for it.
		If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
			sgl0px, sgl0py(2), sd0(index), sngCH2, col(1))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
			sgl0px, sgl0py(3), sd0(index), sngCH3, col(2))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
			objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
			sgl0px, sgl0py(4), sd0(index), sngCH4, col(3))
			If chkXmove.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, index, sd0(index), colc(index - 1))
		End If
		' rmProto runs only if at least one channel is visible.
		If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
			objBMP = rmProto(objBMP, PadX, PadY)
		End If
		' Info lines are written in channel order 1 to 4, one per visible channel.
		If chkCH1.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 1, strTdiv(intTdiv), strVDiv(intVdiv(1)), colc(0))
		End If
		If chkCH2.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 2, strTdiv(intTdiv), strVDiv(intVdiv(2)), colc(1))
		End If
		If chkCH3.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 3, strTdiv(intTdiv), strVDiv(intVdiv(3)), colc(2))
		End If
		If chkCH4.Checked = True Then
			objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
			objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 4, strTdiv(intTdiv), strVDiv(intVdiv(4)), colc(3))
		End If
		' The rebuilt bitmaps replace what both picture boxes currently show.
		picBox.Image = objBMP
		picStatus.Image = objInfBMP
	End Sub


End Class
