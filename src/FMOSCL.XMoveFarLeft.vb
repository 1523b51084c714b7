' Handles the far-left X-move button: while X moving is enabled, it shifts the selected channel's
' start sample index left, wrapping past the lower bound, then rebuilds both images. The steps run
' in a fixed order: erase cursors and readout, start a fresh framed bitmap, draw the selected
' cursor, shift the index, draw each visible trace, redraw the frame, then draw every visible
' cursor on top. It reads and writes the shared Data tables i0pt, sd0, imin and imax.
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

    '*     X Move touch                                            
    Private Sub btnmnnn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmnnn.Click
        ' Each click moves the selected channel's start index 100 samples left. When the selected
        ' channel has no file chosen, TargetCh stays 0 and no start index moves.
        Dim pt, i, TargetCh As Integer
        Dim sngTemp(,) As Single
        If (chkXmove.Checked = True) Then
            pt = -100
            '*** カーソルの消去 ***
            objBMP = EraseCursor(objBMP, PadX, PadY)
            '*** Infカーソルの消去＆表示 ***
            '*時間軸カーソル
            objInfBMP = EraseInfXV(objInfBMP, 10, PadY)
            '*** リサージュイメージのクリア ***
            If (chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True) Then
                ' A fresh bitmap discards all earlier traces. When no channel is shown, the erased
                ' previous bitmap is kept instead.
                objBMP = New System.Drawing.Bitmap(picBox.Width, picBox.Height)
                '*** 枠の作成 ***
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
            End If
            ' Column read into sd0; the first array index is the sample position.
            i = 1
            '*** カーソルの描画（新）****
            If optCH1.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
            If optCH2.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
            If optCH3.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
            If optCH4.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
            If optCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                TargetCh = 1
                sngTemp = sngCH1
            End If
            If optCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                TargetCh = 2
                sngTemp = sngCH2
            End If
            If optCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                TargetCh = 3
                sngTemp = sngCH3
            End If
            If optCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                TargetCh = 4
                sngTemp = sngCH4
            End If
            If TargetCh <> 0 Then
                ' Shift directly while i0pt + pt >= imin; otherwise the overshoot wraps from imax.
                ' With imin 0, imax 1000 and i0pt 30, the overshoot is -100 - (-30) = -70, and -70
                ' Mod 1000 stays -70 because VB Mod keeps the dividend's sign, giving 930. The
                ' wrap branch needs imax different from imin, since integer Mod by zero throws.
                If (imin(TargetCh) - i0pt(TargetCh)) <= pt Then '*** 終端の確認 左 ***
                    i0pt(TargetCh) = i0pt(TargetCh) + pt
                Else '*** 終端の回り込み処理 ***
                    i0pt(TargetCh) = ((pt - (imin(TargetCh) - i0pt(TargetCh))) Mod (imax(TargetCh) - imin(TargetCh))) + imax(TargetCh)
                End If
                ' Keeps the X-move trackbar in step with the new start index.
                trkXMove.Value = i0pt(TargetCh)
                ' Every visible channel below is passed this same sd0(TargetCh), taken from the selected
                ' channel.
                sd0(TargetCh) = sngTemp(i0pt(TargetCh), i)
            End If
            ' Each visible channel with a file gets its own volt-per-division and vertical origin
            ' but shares the time base. When no channel was selected, sd0(0) is passed.
            If chkCH1.Checked = True And Not cmbListFile1.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, _
                                   sgl0py(1), sd0(TargetCh), sngCH1, col(0))
                If optCH1.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, TargetCh, sd0(TargetCh), colc(0))
            End If
            If chkCH2.Checked = True And Not cmbListFile2.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, _
                                   sgl0py(2), sd0(TargetCh), sngCH2, col(1))
                If optCH2.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, TargetCh, sd0(TargetCh), colc(1))
            End If
            If chkCH3.Checked = True And Not cmbListFile3.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, _
                                    sgl0py(3), sd0(TargetCh), sngCH3, col(2))
                If optCH3.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, TargetCh, sd0(TargetCh), colc(2))
            End If
            If chkCH4.Checked = True And Not cmbListFile4.SelectedItem = "" Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, _
                                    sgl0py(4), sd0(TargetCh), sngCH4, col(3))
                If optCH4.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10, PadY, TargetCh, sd0(TargetCh), colc(3))
            End If
            '*** 枠の再描画 ***
            If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then objBMP = rmProto(objBMP, PadX, PadY)
            '*** カーソルの再描画（新）****
            If chkCH1.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            If chkCH2.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            If chkCH3.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            If chkCH4.Checked = True Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            ' Both images are assigned only after all drawing, so the controls show the finished
            ' frame.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP

        End If

    End Sub

End Class
