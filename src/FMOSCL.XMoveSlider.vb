' Handles horizontal scrolling of the stored channel traces on the FMOSCL form, driven either by
' the trkXMove slider or by the btnmp and btnmpp buttons, which step 1 and 10 points. All three
' handlers follow the same sequence: erase the cursor and info area, rebuild the frame, pick the
' selected channel, update its point index i0pt and the sample sd0 read there, redraw every
' displayed trace with that sample, then redraw the cursors and push both bitmaps to picBox and
' picStatus. They share form-level state (objBMP, objInfBMP, i0pt, sd0, imin, imax, the sngCHn
' arrays), so a change to one index or array affects all three paths.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Partial Public Class FMOSCL
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The slider position is used directly as the point index of the selected channel, so the
	''' trkXMove range has to fit inside the row bounds of the sngCHn arrays or the sgCH lookup
	''' below throws.
	''' </summary>
	Private Sub trkXMove_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkXMove.Scroll
        Dim p, sch As Integer
        Dim sgCH(,) As Single
        ' With chkXmove cleared the handler does nothing, so the slider can move without the
        ' picture changing.
        If chkXmove.Checked = True Then
            objBMP = EraseCursor(objBMP, PadX, PadY)
            ' effacement du display sur info de deplacement
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)

            ' The bitmap is replaced only when at least one channel is displayed; otherwise the
            ' previous objBMP is kept with only its cursor erased.
            If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True _
            Or chkCH4.Checked = True Then
                ' tout efface
                objBMP = New System.Drawing.Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

            End If

            ' p is the column of the channel array read for the sample value; every lookup here
            ' uses column 1.
            p = 1
            sch = 0
            ' The selected channel's cursor is drawn at the height given by trk0py.Value, before
            ' the traces are drawn.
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

            ' calcul du decalage en x / batonnet
            If optCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                ' Under Option Strict Off the SelectedItem object is compared late-bound, and a
                ' Nothing item equals "" in that comparison, so a channel with no file chosen is
                ' skipped.
                sch = 1
                sgCH = sngCH1
            End If
            ' These checks run in order without Else, so if several option buttons were checked
            ' the highest-numbered channel with a file would win.
            If optCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                sch = 2
                sgCH = sngCH2
            End If
            If optCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                sch = 3
                sgCH = sngCH3
            End If
            If optCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                sch = 4
                sgCH = sngCH4
            End If

            ' If no selected channel has a file, sch stays 0 and i0pt and sd0 are left unchanged.
            If sch <> 0 Then
                i0pt(sch) = trkXMove.Value
                ' sd0(sch) is the stored value at the new point index, for example row 250, column
                ' 1 when the slider stands at 250.
                sd0(sch) = sgCH(i0pt(sch), p)
            End If
            ' affichage traces
            If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                ' Every displayed channel is drawn with the same sd0(sch) from the selected
                ' channel, so all traces shift together; when sch is 0, sd0(0) is passed, whatever
                ' it holds.
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(sch), sngCH1, col(0))


                If optCH1.Checked = True Then
                    ' Only the selected channel writes its position and value into the status
                    ' bitmap, in its own cursor colour.
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(0))
                End If

            End If
            If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(sch), sngCH2, col(1))

                If optCH2.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(1))
                End If

            End If
            If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(sch), sngCH3, col(2))

                If optCH3.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(2))
                End If

            End If
            If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(sch), sngCH4, col(3))

                If optCH4.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(3))
                End If

            End If
            ' effacement cadre si tracee
            If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True _
            Or chkCH4.Checked = True Then
                ' rmProto runs after all traces are drawn and before the vertical cursors, so the
                ' cursors stay on top of whatever it changes.
                objBMP = rmProto(objBMP, PadX, PadY)

            End If
            'realise les curseurs vertical
            If chkCH1.Checked = True Then
                ' Each displayed channel gets a cursor at its own zero level sgl0py(n), even if no
                ' file is loaded for it.
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            End If
            If chkCH2.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            End If
            If chkCH3.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            End If
            If chkCH4.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            End If

            ' The pictures are only reassigned here, so nothing drawn above is shown until both
            ' bitmaps are complete.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP
        End If

		
	End Sub
    ' trkXMove
    ' pas de 1 batonnet (rafraichit)
	
	Private Sub btnmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmp.Click
        ' Moves the selected channel forward by one point (pt = 1) and redraws in the same order
        ' as the slider handler, but the new index comes from i0pt with wrap-around instead of
        ' from the slider.
        Dim pt, p, sch As Integer
        Dim sgCH As Single(,)
		If chkXmove.Checked = True Then
            ' 1 batonnet entier
            pt = 1
            ' The erase calls run on the current bitmaps before any replacement, so the cursor and
            ' info area are cleared even when no channel is displayed.
            objBMP = EraseCursor(objBMP, PadX, PadY)
            ' effacement du display sur info de deplacement
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)
			
			If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True _
			Or chkCH4.Checked = True Then
				' tout efface
                objBMP = New System.Drawing.Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
				
			End If

            ' Column 1 of the channel array is read, as in the slider handler.
            p = 1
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

            ' calcul du decalage en x / batonnet
            If optCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                sch = 1
                sgCH = sngCH1
            End If
            If optCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                sch = 2
                sgCH = sngCH2
            End If
            If optCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                sch = 3
                sgCH = sngCH3
            End If
            If optCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                sch = 4
                sgCH = sngCH4
            End If

            ' The step needs a selected channel with a file; without one the trackbar and index
            ' stay as they are.
            If sch <> 0 Then
                ' incdtdv: inchangé si déplace en dehors de l'écn sinon ajust^sement
                ' sur limites
                If imax(sch) - i0pt(sch) >= pt Then
                    ' Enough room remains before imax, so the index simply advances.
                    i0pt(sch) = i0pt(sch) + pt
                Else
                    ' Past imax the overshoot wraps back toward imin: with imin = 1, imax = 100
                    ' and i0pt = 100, (1 - 0) Mod 99 + 1 - 1 gives 1. If imax equals imin, the
                    ' Integer Mod divides by zero and throws.
                    i0pt(sch) = (pt - (imax(sch) - i0pt(sch))) _
                        Mod (imax(sch) - imin(sch)) + imin(sch) - 1
                End If

                ' Setting Value in code raises ValueChanged but not Scroll, so trkXMove_Scroll is
                ' not re-entered; the value still has to lie inside the trackbar range or the
                ' assignment throws.
                trkXMove.Value = i0pt(sch)
                ' The sample at the moved index becomes the shared offset passed to every
                ' WriteFig3 call below.
                sd0(sch) = sgCH(i0pt(sch), p)
            End If

            ' affichage traces
            If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                ' Same redraw as in the slider handler: each displayed channel uses the selected
                ' channel's sd0.
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(sch), sngCH1, col(0))


                If optCH1.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(0))
                End If

            End If
            If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(sch), sngCH2, col(1))

                If optCH2.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(1))
                End If

            End If
            If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(sch), sngCH3, col(2))

                If optCH3.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(2))
                End If

            End If
            If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(sch), sngCH4, col(3))

                If optCH4.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(3))
                End If

            End If
            ' effacement cadre si tracee
            If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True _
            Or chkCH4.Checked = True Then
                ' Frame cleanup happens only when something was drawn, matching the condition that
                ' rebuilt the bitmap.
                objBMP = rmProto(objBMP, PadX, PadY)

            End If
            'realise les curseurs vertical
            If chkCH1.Checked = True Then
                ' Vertical cursors go last so later drawing does not cover them.
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            End If
            If chkCH2.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            End If
            If chkCH3.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            End If
            If chkCH4.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            End If


            picBox.Image = objBMP
            picStatus.Image = objInfBMP
        End If
    End Sub
	
	Private Sub btnmpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmpp.Click
        ' Same flow as btnmp_Click but advances ten points per click (pt = 10), and its wrap
        ' formula has no trailing - 1.
        Dim pt, p, sch As Integer
        Dim sgCH As Single(,)
		If chkXmove.Checked = True Then
            ' 10 batonnets
            pt = 10
            ' Erasing comes first so the old cursor and status text do not survive on the reused
            ' bitmaps.
            objBMP = EraseCursor(objBMP, PadX, PadY)
            ' effacement du display sur info de deplacement
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)
			
			If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True _
			Or chkCH4.Checked = True Then
				' tout efface
                objBMP = New System.Drawing.Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
				
			End If
			
            ' p again selects column 1 of the channel array.
            p = 1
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

            ' calcul du decalage en x / batonnet
            If optCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                sch = 1
                sgCH = sngCH1
            End If
            If optCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                sch = 2
                sgCH = sngCH2
            End If
            If optCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                sch = 3
                sgCH = sngCH3
            End If
            If optCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                sch = 4
                sgCH = sngCH4
            End If

            ' Without a selected channel that has a file, the ten-point step is skipped and only
            ' the redraw runs.
            If sch <> 0 Then
                ' incdtdv: inchangé si déplace en dehors de l'écn sinon ajust^sement
                ' sur limites
                If imax(sch) - i0pt(sch) >= pt Then
                    ' At least ten points remain before imax, so the index advances by the full
                    ' step.
                    i0pt(sch) = i0pt(sch) + pt
                Else
                    ' Overshoot wraps from imin: with imin = 1, imax = 100 and i0pt = 95, (10 - 5)
                    ' Mod 99 + 1 gives 6. If imax equals imin, the Mod divides by zero and throws.
                    i0pt(sch) = (pt - (imax(sch) - i0pt(sch))) Mod (imax(sch) - imin(sch)) + imin(sch)
                End If

                ' Keeps the slider in step with the index, so a later drag continues from the new
                ' point; an index outside the trackbar range throws here.
                trkXMove.Value = i0pt(sch)
                sd0(sch) = sgCH(i0pt(sch), p)
            End If

            ' affichage traces
            If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                ' The trace drawing matches the other two handlers, with the offset sd0(sch) taken
                ' after the ten-point move.
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(sch), sngCH1, col(0))


                If optCH1.Checked = True Then
                    ' Only the selected channel writes to the status bitmap.
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(0))
                End If

            End If
            If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(sch), sngCH2, col(1))

                If optCH2.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(1))
                End If

            End If
            If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(sch), sngCH3, col(2))

                If optCH3.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(2))
                End If

            End If
            If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), _
                    VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(sch), sngCH4, col(3))

                If optCH4.Checked = True Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, sch, sd0(sch), colc(3))
                End If

            End If
            ' effacement cadre si tracee
            If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True _
            Or chkCH4.Checked = True Then
                ' Runs after the traces and before the cursors, as in the other handlers.
                objBMP = rmProto(objBMP, PadX, PadY)
            End If
            'realise les curseurs vertical
            If chkCH1.Checked = True Then
                ' Channel cursors are drawn at each channel's zero level after all traces.
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            End If
            If chkCH2.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            End If
            If chkCH3.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            End If
            If chkCH4.Checked = True Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            End If
            ' Both pictures are reassigned together at the end, so the screen and the status strip
            ' show the same step.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP
        End If
    End Sub


End Class
