' Reloads one channel's trace file and repaints the whole scope display, and also closes channel
' 1's file. Each combo-box handler reads the chosen file into that channel's sample array. It then
' finds the row where column 1 is nearest zero and stores that row and its value in the shared
' per-channel arrays imin, imax, it0, i0pt and sd0. Every handler then rebuilds the frame on a
' fresh bitmap and draws each shown channel's trace against the reference channel picked by the
' option buttons, followed by cursors and status text. Only at the end are both bitmaps handed to
' the picture boxes. The close handler removes the channel 1 file and does the same redraw without
' reading any data.
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the file picked for channel 2 and repaints everything. i selects channel 2's slot in
    ''' the shared arrays, and q selects column 1 of the sample array as the value searched for its
    ''' zero point.
    ''' </summary>
    Private Sub cmbListFile2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbListFile2.SelectedIndexChanged

        Dim i, q As Integer
        q = 1
        i = 2
        ' An empty item name stops here, so neither the loaded data nor the display changes.
        If cmbListFile2.SelectedItem = "" Then Exit Sub
        '******************************************************************
        sngCH2 = rDat(cmbListFile2.SelectedItem, 0) 'read data from file

        '*** clear both pictures
        objBMP = EraseCursor(objBMP, PadX, PadY)
        ' The info bitmap is kept and written on again below, but the main bitmap is replaced by a
        ' new one sized to picBox, so the frame and all traces are redrawn from scratch.
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)
        '*** erase cursor and information

        objBMP = New Bitmap(picBox.Width, picBox.Height)
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
        '*** redraw the frame again

        '*** calculate min and max for X value
        imin(i) = 1
        ' Row 0 is skipped and the search runs from row 1 to the last row. The data must have at
        ' least rows 0 and 1, or the read of row 1 just below fails.
        imax(i) = sngCH2.GetUpperBound(0)

        'find the center of X point
        Dim TargetCh As Integer
        Dim dTp0 As Single
        dTp0 = Math.Abs(sngCH2(imin(i), q))
        it0(i) = imin(i)
        ' This is a linear search for the smallest magnitude in column q. Because the test is <=,
        ' ties go to the later row. For column values 0.5, -0.2, 0.2, 0.7 in rows 1 to 4, the
        ' magnitudes are 0.5, 0.2, 0.2, 0.7, and it0 ends at 3.
        For j As Integer = imin(i) + 1 To imax(i)
            If Math.Abs(sngCH2(j, q)) <= dTp0 Then
                dTp0 = Math.Abs(sngCH2(j, q))
                it0(i) = j
            End If
        Next
        '******************************************************************

        i0pt(i) = it0(i)
        ' sd0 keeps the signed value, not its magnitude; in the example above that is 0.2 from row
        ' 3. Entries for the other channels keep whatever their own loads last stored.
        sd0(i) = sngCH2(i0pt(i), q) 'store it

        ' If several of these were checked, the last matching test would win. If none is checked,
        ' TargetCh stays 0 and sd0(0) is used.
        If optCH1.Checked Then
            TargetCh = 1
        End If
        If optCH2.Checked Then
            TargetCh = 2
        End If
        If optCH3.Checked Then
            TargetCh = 3
        End If
        If optCH4.Checked Then
            TargetCh = 4
        End If

        '*** move the proto to the center together if the box is checked
        If cmbListFile2.SelectedItem <> "" And chkXmove.Checked And optCH2.Checked Then
            ' The track bar follows this channel only when it is the reference. Its range is set
            ' to the searched rows before Value is assigned, and i0pt always lies between imin and
            ' imax, so the value is in range.
            trkXMove.Minimum = imin(i)
            trkXMove.Maximum = imax(i)
            trkXMove.Value = i0pt(i)

        End If

        '*** plot the signal again

        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
            ' Every trace gets the reference channel's sd0 entry rather than its own, so all
            ' channels are drawn against one shared value. A trace is drawn only when its box is
            ' checked and its list has a non-empty selection.
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                               sgl0px, sgl0py(1), sd0(TargetCh), sngCH1, col(0))
        End If
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                               sgl0px, sgl0py(2), sd0(TargetCh), sngCH2, col(1))
        End If
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                               sgl0px, sgl0py(3), sd0(TargetCh), sngCH3, col(2))
        End If
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                               sgl0px, sgl0py(4), sd0(TargetCh), sngCH4, col(3))
        End If

        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' This runs once, after all traces and before any cursor, and only when at least one
            ' channel box is checked.
            objBMP = rmProto(objBMP, PadX, PadY)
        End If

        '***--- plot cursor
        If chkCH1.Checked = True Then
            ' Cursors and info labels depend only on the check boxes, so a checked channel with no
            ' file still gets a cursor and label. The 10 and PadY passed to WriteInfo2 match the
            ' EraseInfo call above.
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
        '***--- end of plot cursor

        'finally, cache the object
        picBox.Image = objBMP
        ' Nothing drawn above is visible until both bitmaps are assigned here.
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' Follows the same steps as the channel 2 handler, but uses slot 3 of the shared arrays and
    ''' sngCH3.
    ''' </summary>
    Private Sub cmbListFile3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbListFile3.SelectedIndexChanged
        Dim i, q As Integer
        q = 1
        i = 3
        If cmbListFile3.SelectedItem = "" Then Exit Sub
        '******************************************************************
        sngCH3 = rDat(cmbListFile3.SelectedItem, 0) 'read data from file

        '*** clear both pictures
        objBMP = EraseCursor(objBMP, PadX, PadY)
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)
        '*** erase cursor and information

        objBMP = New Bitmap(picBox.Width, picBox.Height)
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
        '*** redraw the frame again

        '*** calculate min and max for X value
        imin(i) = 1
        ' The same precondition applies: the data needs at least rows 0 and 1.
        imax(i) = sngCH3.GetUpperBound(0)

        'find the center of X point
        Dim TargetCh As Integer
        Dim dTp0 As Single
        dTp0 = Math.Abs(sngCH3(imin(i), q))
        it0(i) = imin(i)
        ' Because of <=, the last row with the smallest magnitude in column q wins.
        For j As Integer = imin(i) + 1 To imax(i)
            If Math.Abs(sngCH3(j, q)) <= dTp0 Then
                dTp0 = Math.Abs(sngCH3(j, q))
                it0(i) = j
            End If
        Next
        '******************************************************************

        i0pt(i) = it0(i)
        sd0(i) = sngCH3(i0pt(i), q) 'store it

        ' TargetCh decides which channel's sd0 entry every trace below is drawn against. sngCH3
        ' was just searched, but its result matters only if optCH3 is the reference.
        If optCH1.Checked Then
            TargetCh = 1
        End If
        If optCH2.Checked Then
            TargetCh = 2
        End If
        If optCH3.Checked Then
            TargetCh = 3
        End If
        If optCH4.Checked Then
            TargetCh = 4
        End If

        '*** move the proto to the center together if the box is checked
        If cmbListFile3.SelectedItem <> "" And chkXmove.Checked And optCH3.Checked Then
            trkXMove.Minimum = imin(i)
            trkXMove.Maximum = imax(i)
            trkXMove.Value = i0pt(i)

        End If

        '*** plot the signal again

        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                               sgl0px, sgl0py(1), sd0(TargetCh), sngCH1, col(0))
        End If
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                               sgl0px, sgl0py(2), sd0(TargetCh), sngCH2, col(1))
        End If
        ' Channel 3's trace uses the freshly read sngCH3, drawn with the shared reference value.
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                               sgl0px, sgl0py(3), sd0(TargetCh), sngCH3, col(2))
        End If
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                               sgl0px, sgl0py(4), sd0(TargetCh), sngCH4, col(3))
        End If
        '*** finish
        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' Runs once between the traces and the cursors, and only if any channel box is
            ' checked.
            objBMP = rmProto(objBMP, PadX, PadY)
        End If

        '***--- plot cursor
        If chkCH1.Checked = True Then
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(1), colc(0))
            objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 1, strTdiv(intTdiv), strVDiv(intVdiv(1)), colc(0))
        End If

        If chkCH2.Checked = True Then
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(2), colc(1))
            objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 2, strTdiv(intTdiv), strVDiv(intVdiv(2)), colc(1))
        End If

        ' Like the other cursor blocks, this ignores whether a file is selected for the channel.
        If chkCH3.Checked = True Then
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(3), colc(2))
            objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 3, strTdiv(intTdiv), strVDiv(intVdiv(3)), colc(2))
        End If

        If chkCH4.Checked = True Then
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 4, strTdiv(intTdiv), strVDiv(intVdiv(4)), colc(3))
        End If
        '***--- end of plot cursor
        'finally, cache the object
        picBox.Image = objBMP
        ' Both bitmaps are shown only now.
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' Follows the same steps as the channel 2 handler, but uses slot 4 of the shared arrays and
    ''' sngCH4.
    ''' </summary>
    Private Sub cmbListFile4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbListFile4.SelectedIndexChanged

        Dim i, q As Integer
        q = 1
        i = 4
        If cmbListFile4.SelectedItem = "" Then Exit Sub
        '******************************************************************
        sngCH4 = rDat(cmbListFile4.SelectedItem, 0) 'read data from file

        '*** clear both pictures
        objBMP = EraseCursor(objBMP, PadX, PadY)
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)
        '*** erase cursor and information

        objBMP = New Bitmap(picBox.Width, picBox.Height)
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)
        '*** redraw the frame again

        '*** calculate min and max for X value
        imin(i) = 1
        ' Row 1 is read before the loop, so the loaded array must have an upper row bound of at
        ' least 1.
        imax(i) = sngCH4.GetUpperBound(0)

        'find the center of X point
        Dim TargetCh As Integer
        Dim dTp0 As Single
        dTp0 = Math.Abs(sngCH4(imin(i), q))
        it0(i) = imin(i)
        ' Ties go to the later row; for magnitudes 0.3, 0.1, 0.1 in rows 1 to 3, it0 becomes 3.
        For j As Integer = imin(i) + 1 To imax(i)
            If Math.Abs(sngCH4(j, q)) <= dTp0 Then
                dTp0 = Math.Abs(sngCH4(j, q))
                it0(i) = j
            End If
        Next
        '******************************************************************

        i0pt(i) = it0(i)
        sd0(i) = sngCH4(i0pt(i), q) 'store it

        ' If several options are checked, the last test that matches decides TargetCh. If none is
        ' checked, sd0(0) serves as the shared reference.
        If optCH1.Checked Then
            TargetCh = 1
        End If
        If optCH2.Checked Then
            TargetCh = 2
        End If
        If optCH3.Checked Then
            TargetCh = 3
        End If
        If optCH4.Checked Then
            TargetCh = 4
        End If

        '*** move the proto to the center together if the box is checked
        If cmbListFile4.SelectedItem <> "" And chkXmove.Checked And optCH4.Checked Then
            trkXMove.Minimum = imin(i)
            trkXMove.Maximum = imax(i)
            trkXMove.Value = i0pt(i)

        End If

        '*** plot the signal again

        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                               sgl0px, sgl0py(1), sd0(TargetCh), sngCH1, col(0))
        End If
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                               sgl0px, sgl0py(2), sd0(TargetCh), sngCH2, col(1))
        End If
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                               sgl0px, sgl0py(3), sd0(TargetCh), sngCH3, col(2))
        End If
        ' sngCH4 now holds the new file's data, and the trace is drawn with the reference
        ' channel's sd0 entry.
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                               sgl0px, sgl0py(4), sd0(TargetCh), sngCH4, col(3))
        End If
        '*** finish
        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' Runs after all traces and before the cursors, as in the other handlers.
            objBMP = rmProto(objBMP, PadX, PadY)
        End If


        '***--- plot cursor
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

        ' Channel 4's cursor and label are drawn whenever chkCH4 is checked, even without a
        ' selected file.
        If chkCH4.Checked = True Then
            objBMP = WriteCursor(objBMP, PadX, PadY, s1div, sgl0px, sgl0py(4), colc(3))
            objInfBMP = WriteInfo2(objInfBMP, 10, PadY, 4, strTdiv(intTdiv), strVDiv(intVdiv(4)), colc(3))
        End If
        '***--- end of plot cursor

        'finally, cache the object
        picBox.Image = objBMP
        ' The display changes only with these two assignments.
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' Closes channel 1's file and repaints with the data already loaded for the other channels;
    ''' nothing is read from disk.
    ''' </summary>
    Private Sub mnuCH1Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCH1Close.Click
        ' The list entry is removed only when an image is already shown, channel 1 is checked and
        ' its list has a non-empty selection. Otherwise the handler only repaints.
        If picBox.Image IsNot Nothing Then
            If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
                ' Removing the selected entry and unchecking chkCH1 is what keeps channel 1's
                ' trace, cursor and label out of the redraw below.
                cmbListFile1.Items.RemoveAt(cmbListFile1.SelectedIndex)
                chkCH1.Checked = False
            End If

        End If
        '*** clear both pictures and cursor and information
        objBMP = EraseCursor(objBMP, PadX, PadY)
        objInfBMP = EraseInfo(objInfBMP, 10, PadY)
        objBMP = New Bitmap(picBox.Width, picBox.Height)
        objBMP = WriteFrame(objBMP, PadX, PadY, sXsubsl, sYsubsl, s1div)

        ' i picks the reference channel with the same override order as the load handlers. With no
        ' option checked it stays 0, and sd0(0) is used.
        Dim i As Integer
        If optCH1.Checked Then
            i = 1
        End If
        If optCH2.Checked Then
            i = 2
        End If
        If optCH3.Checked Then
            i = 3
        End If
        If optCH4.Checked Then
            i = 4
        End If

        ' After a removal, chkCH1 is false, so channel 1's trace is skipped here.
        If chkCH1.Checked = True And cmbListFile1.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(1)), _
                               sgl0px, sgl0py(1), sd0(i), sngCH1, col(0))
        End If
        If chkCH2.Checked = True And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(2)), _
                               sgl0px, sgl0py(2), sd0(i), sngCH2, col(1))
        End If
        If chkCH3.Checked = True And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(3)), _
                               sgl0px, sgl0py(3), sd0(i), sngCH3, col(2))
        End If
        If chkCH4.Checked = True And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, PadX, PadY, s1div, TimeDiv(intTdiv), VoltDiv(intVdiv(4)), _
                               sgl0px, sgl0py(4), sd0(i), sngCH4, col(3))
        End If

        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' Runs only if some channel box is still checked after channel 1 was unchecked.
            objBMP = rmProto(objBMP, PadX, PadY)
        End If

        '***--- plot cursor
        If chkCH1.Checked = True Then
            ' This block also skips channel 1 once chkCH1 has been cleared above.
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
        '***--- end of plot cursor

        'finally, cache the object
        picBox.Image = objBMP
        ' The repainted display, without channel 1 when it was closed, appears only after this
        ' assignment.
        picStatus.Image = objInfBMP

    End Sub
End Class
