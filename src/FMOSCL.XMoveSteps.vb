' Moves the selected channel's waveform start index by a fixed number of samples and redraws the
' plot and status images. The three click handlers share one body and differ only in step size
' (+100, -1, -10) and in how they wrap at the ends of the index range. Each does anything only
' while chkXmove is checked. The picture is rebuilt in a fixed order: erase, new frame,
' option-channel cursor, index step, traces, rmProto, per-channel cursors, then assignment to
' picBox and picStatus. i0pt, imin, imax and sd0 are indexed by channel number 1 to 4, and i0pt
' keeps the stepped position between clicks; col and colc are indexed 0 to 3.
Partial Public Class FMOSCL

    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------
    Private Sub btnmppp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmppp.Click
        ' Steps the option-selected channel's start index forward by 100 samples, wrapping past
        ' imax back toward imin, then redraws. chnum stays 0 when no option channel has a file
        ' chosen, and then no index is stepped.
        Dim chnum As Integer
        Dim icol As Integer

        Dim sng(,) As Single

        Dim pt As Integer
        ' Step size in samples; the other two handlers run the same body with -1 and -10.
        pt = 100

        ' With chkXmove cleared the click does nothing at all, not even the erase calls.
        If chkXmove.Checked Then

            objBMP = EraseCursor(objBMP, PadX, PadY)
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)

            ' A fresh bitmap and frame are made only when at least one channel is shown; otherwise
            ' objBMP keeps what EraseCursor returned and later drawing goes on top of it.
            If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then

                objBMP = New Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

            End If


            icol = 1

            ' CH1
            If optCH1.Checked Then
                ' The option channel's cursor is drawn at the trk0py track bar value before any
                ' trace; the per-channel cursors at sgl0py are drawn later, after rmProto.
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
            End If
            ' CH2
            If optCH2.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
            End If
            ' CH3
            If optCH3.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
            End If
            ' CH4
            If optCH4.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
            End If

            ' CH1
            If optCH1.Checked And Not cmbListFile1.SelectedItem = "" Then
                chnum = 1
                sng = sngCH1
            End If
            ' CH2
            If optCH2.Checked And Not cmbListFile2.SelectedItem = "" Then
                chnum = 2
                sng = sngCH2
            End If
            ' CH3
            If optCH3.Checked And Not cmbListFile3.SelectedItem = "" Then
                chnum = 3
                sng = sngCH3
            End If
            ' CH4
            If optCH4.Checked And Not cmbListFile4.SelectedItem = "" Then
                chnum = 4
                sng = sngCH4
            End If

            If chnum <> 0 Then
                ' X move
                If imax(chnum) - i0pt(chnum) >= pt Then
                    i0pt(chnum) = i0pt(chnum) + pt
                Else
                    i0pt(chnum) = (pt - (imax(chnum) - i0pt(chnum))) Mod (imax(chnum) - imin(chnum)) + imin(chnum)
                End If
                ' The new index must lie within trkXMove's Minimum and Maximum, or setting Value
                ' raises an ArgumentOutOfRangeException.
                trkXMove.Value = i0pt(chnum)

                ' Column icol = 1 of the sample at the new start. This one value is passed to every
                ' visible channel's trace and readout, so all traces follow the selected channel's
                ' position.
                sd0(chnum) = sng(i0pt(chnum), icol)
            End If

            ' Each shown channel with a file is redrawn from its own sample array through
            ' WriteFig3, with its own volts-per-division and vertical offset but the shared start
            ' value sd0(chnum); only the option channel also gets its readout written into
            ' objInfBMP.
            If chkCH1.Checked And Not cmbListFile1.SelectedItem = "" Then
                ' CH1
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(chnum), sngCH1, col(0))

                If optCH1.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(0))
                End If
            End If
            If chkCH2.Checked And Not cmbListFile2.SelectedItem = "" Then
                ' CH2
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(chnum), sngCH2, col(1))

                If optCH2.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(1))
                End If
            End If
            If chkCH3.Checked And Not cmbListFile3.SelectedItem = "" Then
                ' CH3
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(chnum), sngCH3, col(2))

                If optCH3.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(2))
                End If
            End If
            If chkCH4.Checked And Not cmbListFile4.SelectedItem = "" Then
                ' CH4
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(chnum), sngCH4, col(3))

                If optCH4.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(3))
                End If
            End If

            ' rmProto runs after every trace and before the per-channel cursors, so those cursors
            ' are drawn over whatever it leaves.
            If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
                objBMP = rmProto(objBMP, PadX, PadY)
            End If

            ' CH1
            If chkCH1.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            End If
            ' CH2
            If chkCH2.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            End If
            ' CH3
            If chkCH3.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            End If
            ' CH4
            If chkCH4.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            End If

            ' The images reach the picture boxes only here, so none of the intermediate drawing is
            ' shown.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP

        End If

    End Sub
    '----------------------------------------------------------------------------
    Private Sub btnmn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmn.Click
        ' Same redraw as the forward handler, but steps back by one sample and wraps from imin to
        ' the top of the range.
        Dim chnum As Integer
        Dim icol As Integer

        Dim sng(,) As Single

        Dim pt As Integer
        pt = -1

        If chkXmove.Checked Then

            objBMP = EraseCursor(objBMP, PadX, PadY)
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)

            If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then

                objBMP = New Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

            End If

            ' Column 1 is read from the sample array at the new start index, as in the forward
            ' handler.
            icol = 1

            ' CH1
            If optCH1.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
            End If
            ' CH2
            If optCH2.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
            End If
            ' CH3
            If optCH3.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
            End If
            ' CH4
            If optCH4.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
            End If

            ' CH1
            If optCH1.Checked And Not cmbListFile1.SelectedItem = "" Then
                ' As above, the last matching channel test decides chnum and sng.
                chnum = 1
                sng = sngCH1
            End If
            ' CH2
            If optCH2.Checked And Not cmbListFile2.SelectedItem = "" Then
                chnum = 2
                sng = sngCH2
            End If
            ' CH3
            If optCH3.Checked And Not cmbListFile3.SelectedItem = "" Then
                chnum = 3
                sng = sngCH3
            End If
            ' CH4
            If optCH4.Checked And Not cmbListFile4.SelectedItem = "" Then
                chnum = 4
                sng = sngCH4
            End If

            If chnum <> 0 Then
                ' X move
                If imin(chnum) - i0pt(chnum) <= pt Then
                    i0pt(chnum) = i0pt(chnum) + pt
                Else
                    i0pt(chnum) = (pt - (imin(chnum) - i0pt(chnum))) Mod (imax(chnum) - imin(chnum)) + imax(chnum) + 1
                End If
                ' Same track bar range rule as in the forward handler applies to the wrapped
                ' value.
                trkXMove.Value = i0pt(chnum)

                ' The column-1 sample at the new start becomes this channel's sd0, which every
                ' shown trace and the readout receive below.
                sd0(chnum) = sng(i0pt(chnum), icol)
            End If

            ' From here the drawing matches the forward handler step for step; only the stepped
            ' index differs.
            If chkCH1.Checked And Not cmbListFile1.SelectedItem = "" Then
                ' CH1
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(chnum), sngCH1, col(0))

                If optCH1.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(0))
                End If
            End If
            If chkCH2.Checked And Not cmbListFile2.SelectedItem = "" Then
                ' CH2
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(chnum), sngCH2, col(1))

                If optCH2.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(1))
                End If
            End If
            If chkCH3.Checked And Not cmbListFile3.SelectedItem = "" Then
                ' CH3
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(chnum), sngCH3, col(2))

                If optCH3.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(2))
                End If
            End If
            If chkCH4.Checked And Not cmbListFile4.SelectedItem = "" Then
                ' CH4
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(chnum), sngCH4, col(3))

                If optCH4.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(3))
                End If
            End If

            ' rmProto is called once after all traces, not per channel.
            If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
                objBMP = rmProto(objBMP, PadX, PadY)
            End If

            ' CH1
            If chkCH1.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            End If
            ' CH2
            If chkCH2.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            End If
            ' CH3
            If chkCH3.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            End If
            ' CH4
            If chkCH4.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            End If

            ' Both images are replaced together at the end of the redraw.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP

        End If

    End Sub
    '----------------------------------------------------------------------------
    Private Sub btnmnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmnn.Click
        ' Steps back by ten samples; the body matches the other handlers except for the wrap
        ' formula.
        Dim chnum As Integer
        Dim icol As Integer

        Dim sng(,) As Single

        Dim pt As Integer
        pt = -10
        If chkXmove.Checked Then

            objBMP = EraseCursor(objBMP, PadX, PadY)
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)

            If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then

                objBMP = New Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

            End If

            ' Column 1 again supplies the start value written to sd0.
            icol = 1

            ' CH1
            If optCH1.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
            End If
            ' CH2
            If optCH2.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
            End If
            ' CH3
            If optCH3.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
            End If
            ' CH4
            If optCH4.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
            End If

            ' CH1
            If optCH1.Checked And Not cmbListFile1.SelectedItem = "" Then
                ' The last matching channel test decides chnum and sng, as in the other handlers.
                chnum = 1
                sng = sngCH1
            End If
            ' CH2
            If optCH2.Checked And Not cmbListFile2.SelectedItem = "" Then
                chnum = 2
                sng = sngCH2
            End If
            ' CH3
            If optCH3.Checked And Not cmbListFile3.SelectedItem = "" Then
                chnum = 3
                sng = sngCH3
            End If
            ' CH4
            If optCH4.Checked And Not cmbListFile4.SelectedItem = "" Then
                chnum = 4
                sng = sngCH4
            End If

            If chnum <> 0 Then
                ' X move
                If imin(chnum) - i0pt(chnum) <= pt Then
                    i0pt(chnum) = i0pt(chnum) + pt
                Else
                    i0pt(chnum) = (pt - (imin(chnum) - i0pt(chnum))) Mod (imax(chnum) - imin(chnum)) + imax(chnum)
                End If
                ' The wrapped index is shown on trkXMove and must fit its range.
                trkXMove.Value = i0pt(chnum)

                ' The column-1 sample at the new start is passed below to all shown traces and to
                ' the readout.
                sd0(chnum) = sng(i0pt(chnum), icol)
            End If

            ' Each shown channel with a file is redrawn with its own scale and offset but the
            ' shared sd0(chnum).
            If chkCH1.Checked And Not cmbListFile1.SelectedItem = "" Then
                ' CH1
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(chnum), sngCH1, col(0))

                If optCH1.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(0))
                End If
            End If
            If chkCH2.Checked And Not cmbListFile2.SelectedItem = "" Then
                ' CH2
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(chnum), sngCH2, col(1))

                If optCH2.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(1))
                End If
            End If
            If chkCH3.Checked And Not cmbListFile3.SelectedItem = "" Then
                ' CH3
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(chnum), sngCH3, col(2))

                If optCH3.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(2))
                End If
            End If
            If chkCH4.Checked And Not cmbListFile4.SelectedItem = "" Then
                ' CH4
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(chnum), sngCH4, col(3))

                If optCH4.Checked Then
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, chnum, sd0(chnum), colc(3))
                End If
            End If

            ' rmProto runs between the traces and the channel cursors, as in the other handlers.
            If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
                objBMP = rmProto(objBMP, PadX, PadY)
            End If

            ' CH1
            If chkCH1.Checked Then
                ' Each shown channel gets its cursor at its own sgl0py offset, whether or not a
                ' file is chosen for it.
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            End If
            ' CH2
            If chkCH2.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            End If
            ' CH3
            If chkCH3.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            End If
            ' CH4
            If chkCH4.Checked Then
                objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            End If

            ' Only now are the finished images handed to the picture boxes.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP

        End If

    End Sub

End Class
