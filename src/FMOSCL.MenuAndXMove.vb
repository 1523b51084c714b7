' Handles the form's menu and toolbar commands and its time-axis move checkbox. Most of the
' handlers share the plot bitmap objBMP, the status bitmap objInfBMP, the per-channel sample
' arrays sngCH1 to sngCH4, and the per-channel slider arrays imin, imax, it0, i0pt and sd0. Each
' channel-close handler drops the selected file entry of its channel and unticks it. It then
' rebuilds the whole picture in a fixed order: erase the old cursor and info, draw a fresh frame,
' draw each active trace, run rmProto, draw the cursor and info of each ticked channel, and assign
' both bitmaps to their picture boxes. The two save handlers write the shown plot to a BMP file.
' The checkbox handler either picks a start index for the slider or resets every offset and
' redraws the same way.
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The entry is removed and channel 2 unticked only when a picture already exists, channel 2 is
    ''' ticked and its list has a selection; whether or not that happens, the full redraw below
    ''' still runs, so channel 2 then drops out of the plot.
    ''' </summary>
    Private Sub mnuCH2Close_Click(sender As Object, e As EventArgs) Handles mnuCH2Close.Click

        If picBox.Image IsNot Nothing AndAlso chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
            cmbListFile2.Items.RemoveAt(cmbListFile2.SelectedIndex)
            chkCH2.Checked = False
        End If

        '前フレーム消去
        objBMP = EraseCursor(objBMP, PadX, PadY)
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)

        'フレーム再描画
        objBMP = New Bitmap(picBox.Width, picBox.Height)
        ' The erased bitmap is replaced by a new blank one sized to picBox, so no earlier trace
        ' survives; the frame must be drawn first because the traces and cursors are drawn over
        ' it.
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

        'X軸移動時の対象CH
        Dim Tch As Integer
        ' Tch chooses which sd0 shift every trace uses; if no option is checked it stays 0 and
        ' sd0(0) is used, and if several tests pass the highest-numbered one wins.
        If optCH1.Checked = True Then Tch = 1
        If optCH2.Checked = True Then Tch = 2
        If optCH3.Checked = True Then Tch = 3
        If optCH4.Checked = True Then Tch = 4

        ' A trace is drawn only when its channel is ticked and its list has a selection. The time
        ' scale TimeDiv(intTdiv) and the shift sd0(Tch) are the same for every channel, while
        ' channel n takes intVdiv(n) and sgl0py(n) but colour col(n-1), since col starts at 0.
        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(Tch), sngCH1, col(0))
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(Tch), sngCH2, col(1))
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(Tch), sngCH3, col(2))
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(Tch), sngCH4, col(3))

        '縦プロット削除
        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then objBMP = rmProto(objBMP, PadX, PadY)


        'チェック数に応じて,カーソルを描画する
        If chkCH1.Checked = True Then
            ' Cursors and info texts are drawn after the traces so they lie on top; a ticked
            ' channel gets its cursor even when its list has no selection, unlike the trace test
            ' above, and colc uses the same n-1 index as col.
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
        ' Only these two assignments make the rebuilt bitmaps visible; everything above works on
        ' the fields alone.
        picBox.Image = objBMP
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' Same sequence as the channel 2 handler, but removing the entry and unticking apply to
    ''' channel 3.
    ''' </summary>
    Private Sub mnuCH3Close_Click(sender As Object, e As EventArgs) Handles mnuCH3Close.Click

        ' Removal uses SelectedIndex, so the entry removed is whichever one is currently selected
        ' in cmbListFile3.
        If picBox.Image IsNot Nothing AndAlso chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
            cmbListFile3.Items.RemoveAt(cmbListFile3.SelectedIndex)
            chkCH3.Checked = False
        End If

        '前フレーム消去
        objBMP = EraseCursor(objBMP, PadX, PadY)
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)

        'フレーム再描画
        objBMP = New Bitmap(picBox.Width, picBox.Height)
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

        'X軸移動時の対象CH
        Dim Tch As Integer
        If optCH1.Checked = True Then Tch = 1
        If optCH2.Checked = True Then Tch = 2
        If optCH3.Checked = True Then Tch = 3
        If optCH4.Checked = True Then Tch = 4


        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(Tch), sngCH1, col(0))
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(Tch), sngCH2, col(1))
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(Tch), sngCH3, col(2))
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(Tch), sngCH4, col(3))

        '縦プロット削除
        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then objBMP = rmProto(objBMP, PadX, PadY)

        'チェック数に応じて,カーソルを描画する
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
        picBox.Image = objBMP
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' Same sequence as the channel 2 handler, but removing the entry and unticking apply to
    ''' channel 4.
    ''' </summary>
    Private Sub mnuCH4Close_Click(sender As Object, e As EventArgs) Handles mnuCH4Close.Click
        If picBox.Image IsNot Nothing AndAlso chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
            cmbListFile4.Items.RemoveAt(cmbListFile4.SelectedIndex)
            chkCH4.Checked = False
        End If

        '前フレーム消去
        objBMP = EraseCursor(objBMP, PadX, PadY)
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)

        'フレーム再描画
        objBMP = New Bitmap(picBox.Width, picBox.Height)
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

        'X軸移動時の対象CH
        Dim Tch As Integer
        If optCH1.Checked = True Then Tch = 1
        If optCH2.Checked = True Then Tch = 2
        If optCH3.Checked = True Then Tch = 3
        If optCH4.Checked = True Then Tch = 4


        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(Tch), sngCH1, col(0))
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(Tch), sngCH2, col(1))
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(Tch), sngCH3, col(2))
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(Tch), sngCH4, col(3))

        '縦プロット削除
        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then objBMP = rmProto(objBMP, PadX, PadY)

        'チェック数に応じて,カーソルを描画する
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
        picBox.Image = objBMP
        picStatus.Image = objInfBMP
    End Sub


    ''' <summary>
    ''' Saves the image in picBox as a BMP file, so a plot must have been drawn before this is used;
    ''' if the dialog is cancelled nothing happens, and OverwritePrompt makes the dialog ask before
    ''' replacing an existing file.
    ''' </summary>
    Private Sub mnuImgOut_Click(sender As Object, e As EventArgs) Handles mnuImgOut.Click

        sfdSelectFile.Title = "保存先を指定する"
        sfdSelectFile.Filter = "ビットマップ(*.bmp)|*.bmp"
        sfdSelectFile.FilterIndex = 1
        sfdSelectFile.OverwritePrompt = True

        If sfdSelectFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            picBox.Image.Save(sfdSelectFile.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        End If

    End Sub

    ''' <summary>
    ''' Close raises the form's normal closing events before the form goes away.
    ''' </summary>
    Private Sub 終了ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 終了ToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Toolbar twin of mnuImgOut_Click, with the same dialog setup and the same BMP save of
    ''' picBox.Image.
    ''' </summary>
    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click
        sfdSelectFile.Title = "保存先を指定する"
        sfdSelectFile.Filter = "ビットマップ(*.bmp)|*.bmp"
        sfdSelectFile.FilterIndex = 1
        sfdSelectFile.OverwritePrompt = True

        If sfdSelectFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            picBox.Image.Save(sfdSelectFile.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        End If

    End Sub

    '時間軸移動チェックボックスの処理
    Private Sub chkXmove_CheckedChanged(sender As Object, e As EventArgs) Handles chkXmove.CheckedChanged
        ' TargetCh stays 0 when no checked option has a file selected, and then the ticked branch
        ' changes nothing but the bitmaps assigned at the end.
        Dim TargetCh As Integer
        Dim csngDataX(,) As Single
        Dim tmin As Single
        Dim Tch As Integer
        Select Case chkXmove.Checked
            Case True
                'X移動対象CHの決定
                TargetCh = 0
                ' Tch is fixed at 1 here, so column 1 of the chosen channel's array is searched
                ' and used for sd0, whichever channel is the target.
                Tch = 1
                ' Later tests overwrite earlier ones, so if several pass, the highest-numbered
                ' channel becomes the target and supplies csngDataX.
                If optCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
                    TargetCh = 1
                    csngDataX = sngCH1
                End If
                If optCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
                    TargetCh = 2
                    csngDataX = sngCH2
                End If
                If optCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
                    TargetCh = 3
                    csngDataX = sngCH3
                End If
                If optCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
                    TargetCh = 4
                    csngDataX = sngCH4
                End If
                If TargetCh <> 0 Then

                    'X方向スライダーのリミット設定
                    imin(TargetCh) = 1
                    ' The slider covers rows 1 up to the array's last row index in dimension 0, so
                    ' row 0 is never reachable by the slider.
                    imax(TargetCh) = csngDataX.GetUpperBound(0)
                    trkXMove.Minimum = imin(TargetCh)
                    trkXMove.Maximum = imax(TargetCh)

                    'X移動対象チャンネルかつ、と
                    tmin = 0
                    ' The loop finds the row whose column-Tch value has the smallest absolute
                    ' value; because of <=, ties go to the later row. Example: rows 1 to 3 holding
                    ' -0.3, 0.1, -0.1 give tmin 0.3, then 0.1 at row 2, then 0.1 again at row 3,
                    ' so it0 becomes 3.
                    tmin = Math.Abs(csngDataX(imin(TargetCh), Tch))
                    it0(TargetCh) = imin(TargetCh)
                    For i As Integer = imin(TargetCh) + 1 To imax(TargetCh)
                        If Math.Abs(csngDataX(i, Tch)) <= tmin Then
                            tmin = Math.Abs(csngDataX(i, Tch))
                            it0(TargetCh) = i
                        End If
                    Next
                    i0pt(TargetCh) = it0(TargetCh)
                    ' sd0 keeps the signed sample, -0.1 in the example above, and later handlers
                    ' pass it to WriteFig3 as the trace shift.
                    sd0(TargetCh) = csngDataX(i0pt(TargetCh), Tch)
                    '表示
                    trkXMove.Value = i0pt(TargetCh)

                    ' Only the info strip changes here, showing the target channel and its offset
                    ' in colc(TargetCh-1); objBMP is not redrawn, so the plot stays as it was.
                    objInfBMP = WriteInfXV(objInfBMP, 10, PadY, TargetCh, sd0(TargetCh), colc(TargetCh - 1))
                End If


            ' Clearing the box resets every channel's shift sd0 to 0 and moves i0pt back to the
            ' index it0 found when the box was last ticked, then rebuilds both bitmaps.
            Case False
                Dim Tch1 As Integer
                For i As Integer = 1 To 4
                    sd0(i) = 0
                    i0pt(i) = it0(i)
                Next

                '前フレーム消去
                objBMP = EraseCursor(objBMP, PadX, PadY)
                objInfBMP = EraseInfo(objInfBMP, 10, PadY)
                ' Besides the usual info erase, EraseInfXV also clears the offset text written by
                ' WriteInfXV when the box was ticked.
                objInfBMP = EraseInfXV(objInfBMP, 10, PadY)


                'フレーム再描画
                objBMP = New Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

                'X移動対象チャンネルかつ、と
                If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
                    Tch1 = 1
                    ' Each drawn channel sets the slider's range and position in turn, so the
                    ' highest-numbered checked channel decides them.
                    trkXMove.Minimum = imin(Tch1)
                    trkXMove.Maximum = imax(Tch1)
                    ' Value is set after Minimum and Maximum so that it is checked against the new
                    ' range; a TrackBar throws ArgumentOutOfRangeException if i0pt lies outside
                    ' imin..imax.
                    trkXMove.Value = i0pt(Tch1)
                    ' The reset loop above has just set sd0(Tch1) to 0, so each trace is drawn
                    ' with no time shift.
                    If chkCH1.Checked = True Then WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), sgl0px, sgl0py(1), sd0(Tch1), sngCH1, col(0))

                End If
                If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
                    Tch1 = 2
                    trkXMove.Minimum = imin(Tch1)
                    trkXMove.Maximum = imax(Tch1)
                    trkXMove.Value = i0pt(Tch1)
                    If chkCH2.Checked = True Then WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), sgl0px, sgl0py(2), sd0(Tch1), sngCH2, col(1))

                End If
                If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
                    Tch1 = 3
                    trkXMove.Minimum = imin(Tch1)
                    trkXMove.Maximum = imax(Tch1)
                    trkXMove.Value = i0pt(Tch1)
                    If chkCH3.Checked = True Then WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), sgl0px, sgl0py(3), sd0(Tch1), sngCH3, col(2))

                End If
                If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
                    Tch1 = 4
                    trkXMove.Minimum = imin(Tch1)
                    trkXMove.Maximum = imax(Tch1)
                    trkXMove.Value = i0pt(Tch1)
                    If chkCH4.Checked = True Then WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), sgl0px, sgl0py(4), sd0(Tch1), sngCH4, col(3))

                End If

                '縦プロット削除
                If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then objBMP = rmProto(objBMP, PadX, PadY)

                'チェック数に応じて,カーソルを描画する
                If chkCH1.Checked = True Then
                    ' Cursors and info follow the same order and n-1 colour indexing as in the
                    ' close handlers, drawn after rmProto so they stay on top.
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
        End Select
        ' Both branches end here. In the ticked branch objBMP is unchanged, so only the updated
        ' info strip is new.
        picBox.Image = objBMP
        picStatus.Image = objInfBMP
    End Sub

End Class
