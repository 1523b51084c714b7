' Redraws the oscilloscope display when the vertical position knob moves or when the channel 1 or
' channel 2 option button changes, sharing form-level state with the drawing helpers. Per-channel
' settings live in arrays indexed 1 to 4 (intVdiv for the volts-per-division index, sgl0py for the
' vertical offset, i0pt and sd0 for the horizontal origin), while the colour arrays col and colc
' are indexed 0 to 3. Each redraw runs in the same order: erase the cursor, start a fresh bitmap
' with WriteFrame when any channel box is ticked, draw the selected channel's cursor, plot every
' shown channel that has a file chosen with WriteFig3, call rmProto, draw all cursors on top, then
' hand the bitmap to the picture box. The selected channel's sd0 value is passed to every trace,
' so all shown channels share one time origin.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Math
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the knob position as the vertical offset of the checked channel option, then redraws
    ''' every shown trace and cursor from the stored offsets. When no option is checked, ich stays 0
    ''' and sd0(0) becomes the time origin passed to all traces.
    ''' </summary>
    Private Sub trk0py_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trk0py.Scroll
        Dim ich As Integer

        ' The bitmap is only replaced when at least one channel box is ticked; otherwise the
        ' cursor-erased bitmap is what gets shown at the end.
        objBMP = EraseCursor(objBMP, PadX, PadY)
        If (chkCH1.Checked = True) Or (chkCH2.Checked = True) Or (chkCH3.Checked = True) Or (chkCH4.Checked = True) Then
            objBMP = New Bitmap(picBox.Width, picBox.Height)
            objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
        End If
        ' Each checked option writes the knob value into its own sgl0py slot and resyncs trkVolt
        ' to that channel's volts-per-division index; ich ends as the highest-numbered checked
        ' channel.
        If optCH1.Checked = True Then
            trkVolt.Value = intVdiv(1)
            ' Saving the offset lets later redraws and the channel handlers restore it, e.g. the
            ' knob at 40 with optCH2 checked leaves sgl0py(2) = 40 and the channel 2 cursor at 40.
            sgl0py(1) = trk0py.Value
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(0))
            ich = 1
        End If
        If optCH2.Checked = True Then
            trkVolt.Value = intVdiv(2)
            sgl0py(2) = trk0py.Value
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(1))
            ich = 2
        End If
        If optCH3.Checked = True Then
            trkVolt.Value = intVdiv(3)
            sgl0py(3) = trk0py.Value
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(2))
            ich = 3
        End If
        If optCH4.Checked = True Then
            trkVolt.Value = intVdiv(4)
            sgl0py(4) = trk0py.Value
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, trk0py.Value, colc(3))
            ich = 4
        End If
        ' A trace is plotted only when its box is ticked and a file name is chosen; volts per
        ' division comes from that channel's own intVdiv entry, but the time origin sd0(ich)
        ' belongs to the selected channel and is shared by all traces.
        If (chkCH1.Checked = True) And (cmbListFile1.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                                sgl0px, sgl0py(1), sd0(ich), sngCH1, col(0))
        End If
        If (chkCH2.Checked = True) And (cmbListFile2.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                                sgl0px, sgl0py(2), sd0(ich), sngCH2, col(1))
        End If
        If (chkCH3.Checked = True) And (cmbListFile3.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                                sgl0px, sgl0py(3), sd0(ich), sngCH3, col(2))
        End If
        If (chkCH4.Checked = True) And (cmbListFile4.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                                sgl0px, sgl0py(4), sd0(ich), sngCH4, col(3))
        End If
        '枠(プロトタイプ)の中央に軸をかく
        If (chkCH1.Checked = True) Or (chkCH2.Checked = True) Or (chkCH3.Checked = True) Or (chkCH4.Checked = True) Then
            ' Runs after the traces, so whatever it draws lies over them.
            objBMP = rmProto(objBMP, PadX, PadY)
        End If
        ' カーソル表示
        If (chkCH1.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
        If (chkCH2.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
        If (chkCH3.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
        If (chkCH4.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))

        ' All drawing above works on objBMP only; this assignment is what makes the redraw
        ' visible, and the selected channel's cursor has by now been drawn twice.
        picBox.Image = objBMP
    End Sub

    ''' <summary>
    ''' Restores channel 1's volts knob, vertical position knob and label from stored values;
    ''' CheckedChanged fires on both checking and unchecking, so this also runs when channel 1 loses
    ''' the selection. The picture is redrawn only with chkXmove ticked; otherwise just these
    ''' controls change.
    ''' </summary>
    Private Sub optCH1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCH1.CheckedChanged
        Dim It00 As Integer, ich As Integer
        Dim sngCHi(,) As Single

        '( アナログ ) 電圧ツマミを設定します。
        trkVolt.Value = intVdiv(1)
        '電圧ポジションツマミを設定します。
        trk0py.Value = sgl0py(1)
        '電圧値を表示する「ラベル」に感度を出力します。

        lblVdiv.Text = strVDiv(intVdiv(1))
        ' In X-move mode the horizontal knob is loaded with channel 1's stored sample range and
        ' origin index.
        If chkXmove.Checked = True Then
            '|------------------------------------------------|
            '| Ｘ軸移動／表示のチェックボックスが有効のとき   |
            '|------------------------------------------------|
            If (cmbListFile1.SelectedItem = "") Then
                'コンボボックスが空のとき
                imin(1) = 0
                imax(1) = 0
                i0pt(1) = 0
                it0(1) = 0
                sd0(1) = 0
                'トラックバーを設定します
                trkXMove.Minimum = imin(1)
                ' With no file chosen, range, origin and time origin are all zero, so Minimum and
                ' Maximum are set before Value and the knob settles at 0..0 with Value 0 in range.
                trkXMove.Maximum = imax(1)
                trkXMove.Value = i0pt(1)
            Else
                'トラックバーを設定します
                trkXMove.Minimum = imin(1)
                ' i0pt(1) must lie within imin(1)..imax(1), or assigning TrackBar.Value throws.
                trkXMove.Maximum = imax(1)
                trkXMove.Value = i0pt(1)
            End If
            objBMP = EraseCursor(objBMP, PadX, PadY)
            ' The info strip is cleared at x = 10 with the same vertical padding, so the time
            ' origin text can be rewritten below.
            objInfBMP = EraseInfXV(objInfBMP, 10.0F, PadY)
            If (chkCH1.Checked = True) Or (chkCH2.Checked = True) Or (chkCH3.Checked = True) Or (chkCH4.Checked = True) Then
                objBMP = New Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
            End If
            ' It00 selects the column of the channel data read as the time origin; the row is the
            ' channel's origin index i0pt.
            It00 = 1 'sd0(1) --> 時間軸の原点(時)位相情報
            ich = 0
            'オシロ1目盛り(0div)、電圧( A )軸表示位相( Y軸 ) ※ピクセル単位
            If optCH1.Checked = True Then
                ' When this handler has just checked channel 1, trk0py.Value was loaded from
                ' sgl0py(1) above, so the cursor lands at the stored offset.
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
            ' A channel's data array is picked only when it is checked and has a file; otherwise
            ' ich stays 0 and no sd0 entry is recomputed.
            If (optCH1.Checked = True) And (cmbListFile1.SelectedItem <> "") Then
                ich = 1
                sngCHi = sngCH1
            End If
            If (optCH2.Checked = True) And (cmbListFile2.SelectedItem <> "") Then
                ich = 2
                sngCHi = sngCH2
            End If
            If (optCH3.Checked = True) And (cmbListFile3.SelectedItem <> "") Then
                ich = 3
                sngCHi = sngCH3
            End If
            If (optCH4.Checked = True) And (cmbListFile4.SelectedItem <> "") Then
                ich = 4
                sngCHi = sngCH4
            End If
            ' Recomputes the shared time origin from the data, e.g. with i0pt(1) = 120 and channel
            ' 1 selected, sd0(1) becomes sngCH1(120, 1).
            If ich <> 0 Then sd0(ich) = sngCHi(i0pt(ich), It00)
            If (chkCH1.Checked = True) And (cmbListFile1.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                                    sgl0px, sgl0py(1), sd0(ich), sngCH1, col(0))
                ' Only the selected channel writes its channel number and time origin to the info
                ' strip.
                If optCH1.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(0))
            End If
            If (chkCH2.Checked = True) And (cmbListFile2.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                                     sgl0px, sgl0py(2), sd0(ich), sngCH2, col(1))
                If optCH2.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(1))
            End If
            If (chkCH3.Checked = True) And (cmbListFile3.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                                    sgl0px, sgl0py(3), sd0(ich), sngCH3, col(2))
                If optCH3.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(2))
            End If
            If (chkCH4.Checked = True) And (cmbListFile4.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                                     sgl0px, sgl0py(4), sd0(ich), sngCH4, col(3))
                If optCH4.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(3))
            End If
            '枠(プロトタイプ)の中央に軸をかく
            If (chkCH1.Checked = True) Or (chkCH2.Checked = True) Or (chkCH3.Checked = True) Or (chkCH4.Checked = True) Then
                ' Runs after the traces, so whatever it draws lies over them.
                objBMP = rmProto(objBMP, PadX, PadY)
            End If
            ' カーソル表示
            If (chkCH1.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            If (chkCH2.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            If (chkCH3.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            If (chkCH4.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))


            ' The scope picture and the info strip are both refreshed only in X-move mode.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP
        End If
    End Sub

    ''' <summary>
    ''' Same steps as optCH1_CheckedChanged, but restoring channel 2's knobs and label and, in
    ''' X-move mode, channel 2's horizontal range and origin.
    ''' </summary>
    Private Sub optCH2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCH2.CheckedChanged
        Dim It00 As Integer, ich As Integer
        Dim sngCHi(,) As Single

        '( アナログ ) 電圧ツマミを設定します。
        trkVolt.Value = intVdiv(2)
        '電圧ポジションツマミを設定します。
        trk0py.Value = sgl0py(2)
        '電圧値を表示する「ラベル」に感度を出力します。

        lblVdiv.Text = strVDiv(intVdiv(2))
        If chkXmove.Checked = True Then
            '|------------------------------------------------|
            '| Ｘ軸移動／表示のチェックボックスが有効のとき   |
            '|------------------------------------------------|
            If (cmbListFile2.SelectedItem = "") Then
                'コンボボックスが空のとき
                imin(2) = 0
                ' With no file chosen for channel 2, its range, origin index and time origin are
                ' zeroed, so the horizontal knob collapses to 0..0.
                imax(2) = 0
                i0pt(2) = 0
                it0(2) = 0
                sd0(2) = 0
                'トラックバーを設定します
                trkXMove.Minimum = imin(2)
                ' Minimum and Maximum are set before Value because TrackBar.Value outside the
                ' range throws; i0pt(2) must lie within imin(2)..imax(2).
                trkXMove.Maximum = imax(2)
                trkXMove.Value = i0pt(2)
            Else
                'トラックバーを設定します
                trkXMove.Minimum = imin(2)
                trkXMove.Maximum = imax(2)
                trkXMove.Value = i0pt(2)
            End If
            objBMP = EraseCursor(objBMP, PadX, PadY)
            ' Both the cursor and the info strip text are erased before the fresh frame is drawn.
            objInfBMP = EraseInfXV(objInfBMP, 10.0F, PadY)
            If (chkCH1.Checked = True) Or (chkCH2.Checked = True) Or (chkCH3.Checked = True) Or (chkCH4.Checked = True) Then
                objBMP = New Bitmap(picBox.Width, picBox.Height)
                objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
            End If
            ' Column 1 of the channel data supplies the time origin; the row is i0pt of the
            ' selected channel.
            It00 = 1 'sd0(1) --> 時間軸の原点(時)位相情報
            ich = 0
            'オシロ1目盛り(0div)、電圧( A )軸表示位相( Y軸 ) ※ピクセル単位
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
            If (optCH1.Checked = True) And (cmbListFile1.SelectedItem <> "") Then
                ich = 1
                sngCHi = sngCH1
            End If
            ' ich and sngCHi point at the selected channel's data only when its file list has a
            ' selection; otherwise ich stays 0.
            If (optCH2.Checked = True) And (cmbListFile2.SelectedItem <> "") Then
                ich = 2
                sngCHi = sngCH2
            End If
            If (optCH3.Checked = True) And (cmbListFile3.SelectedItem <> "") Then
                ich = 3
                sngCHi = sngCH3
            End If
            If (optCH4.Checked = True) And (cmbListFile4.SelectedItem <> "") Then
                ich = 4
                sngCHi = sngCH4
            End If
            ' With channel 2 selected and i0pt(2) = 75, sd0(2) becomes sngCH2(75, 1), and that
            ' value is the time origin for every trace drawn next.
            If ich <> 0 Then sd0(ich) = sngCHi(i0pt(ich), It00)
            If (chkCH1.Checked = True) And (cmbListFile1.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                                    sgl0px, sgl0py(1), sd0(ich), sngCH1, col(0))
                If optCH1.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(0))
            End If
            If (chkCH2.Checked = True) And (cmbListFile2.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                                     sgl0px, sgl0py(2), sd0(ich), sngCH2, col(1))
                ' The info strip shows the channel number and time origin of the selected channel
                ' only.
                If optCH2.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(1))
            End If
            If (chkCH3.Checked = True) And (cmbListFile3.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                                    sgl0px, sgl0py(3), sd0(ich), sngCH3, col(2))
                If optCH3.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(2))
            End If
            If (chkCH4.Checked = True) And (cmbListFile4.SelectedItem <> "") Then
                objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                                     sgl0px, sgl0py(4), sd0(ich), sngCH4, col(3))
                If optCH4.Checked = True Then objInfBMP = WriteInfXV(objInfBMP, 10.0F, PadY, ich, sd0(ich), colc(3))
            End If
            '枠(プロトタイプ)の中央に軸をかく
            If (chkCH1.Checked = True) Or (chkCH2.Checked = True) Or (chkCH3.Checked = True) Or (chkCH4.Checked = True) Then
                ' Runs after the traces, so whatever it draws lies over them.
                objBMP = rmProto(objBMP, PadX, PadY)
            End If
            ' カーソル表示
            If (chkCH1.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            ' Cursors of all shown channels are drawn last at their stored offsets, so they sit
            ' above traces and axes.
            If (chkCH2.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            If (chkCH3.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            If (chkCH4.Checked = True) Then objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))


            ' The picture box and the info strip take the new bitmaps only in X-move mode.
            picBox.Image = objBMP
            picStatus.Image = objInfBMP
        End If
    End Sub

End Class
