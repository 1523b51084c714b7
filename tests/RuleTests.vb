''' <summary>
''' The rules the jobs rest on, related cases grouped, through the default FMOSCL and its dialog.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub DataFileIsReadOneBasedWithRunsOfSpacesAndSkippedHeaderLines()
        Dim frm As FMOSCL = Started()
        ' Three rows with leading, trailing and repeated spaces between the two columns, so the
        ' reader must split on runs of spaces rather than on single ones.
        Dim path As String = DataFile("-0.001   0.25", " 0.000 -0.5  ", "0.001  0.75")
        Dim ss(,) As Single = frm.rDat(path, 0)
        ' Upper bounds equal the row and column counts because data starts at index 1 and index 0
        ' is left unused.
        Assert.Equal(3, ss.GetUpperBound(0))
        Assert.Equal(2, ss.GetUpperBound(1))
        Assert.Equal(-0.001F, ss(1, 1))
        Assert.Equal(-0.5F, ss(2, 2))
        Assert.Equal(0.75F, ss(3, 2))
        ' Row 0 and column 0 stay at zero.
        Assert.Equal(0.0F, ss(0, 1) + ss(1, 0) + ss(0, 0))
        ' Skipping one header line drops the first row, so the old second row becomes row 1.
        Dim skipped(,) As Single = frm.rDat(path, 1)
        Assert.Equal(2, skipped.GetUpperBound(0))
        Assert.Equal(-0.5F, skipped(1, 2))
    End Sub

    <Fact>
    Public Sub ZeroReferenceIsTheRowNearestZeroTimeLaterRowOnATieFirstRowWhenNearest()
        Dim frm As FMOSCL = Started()
        ' Times -0.2, -0.1, 0.1 and 0.3 put rows 2 and 3 both 0.1 from zero, and the tie goes to
        ' the later row, 3.
        Drop(frm.cmbListFile1, DataFile("-0.2 1", "-0.1 2", "0.1 3", "0.3 4"), Sine(1001, -0.005), Sine(500, 0))
        Assert.Equal(3, Data.i0pt(1))
        Assert.Equal(0.1F, Data.sd0(1))
        ' A row's time is -0.005 + (row - 1) * 0.00001, which is zero at row 501.
        frm.cmbListFile1.SelectedIndex = 1
        Assert.Equal(501, Data.i0pt(1))
        Assert.Equal(0.0F, Data.sd0(1))
        ' row 501 of the last file would be past its end
        frm.cmbListFile1.SelectedIndex = 2
        Assert.Equal(1, Data.i0pt(1))
        ' The second channel's list gets the same two files, and choosing the 500-row one gives
        ' row 1, whose time is exactly zero.
        Drop(frm.cmbListFile2, Sine(1001, -0.005), Sine(500, 0))
        frm.cmbListFile2.SelectedIndex = 1
        Assert.Equal(1, Data.i0pt(2))
        ' Turning X-move on sets the slider to the zero-reference row, which is 1 here.
        frm.chkXmove.Checked = True
        Assert.Equal(1, frm.trkXMove.Value)
    End Sub

    <Fact>
    Public Sub XMoveWrapsPastEitherEndForEveryStep()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        frm.chkXmove.Checked = True
        ' Each tuple holds a step button, the row the slider starts on, and the row expected after
        ' the press; each start lies near one end of the 1001 rows and is expected to land near
        ' the other end.
        For Each move In {Tuple.Create(frm.btnmp, 1001, 1), Tuple.Create(frm.btnmpp, 995, 5), Tuple.Create(frm.btnmppp, 950, 50),
                          Tuple.Create(frm.btnmn, 1, 1001), Tuple.Create(frm.btnmnn, 5, 995), Tuple.Create(frm.btnmnnn, 50, 950)}
            Slide(frm.trkXMove, move.Item2)
            move.Item1.PerformClick()
            Assert.Equal(move.Item3, Data.i0pt(1))
            Assert.Equal(move.Item3, frm.trkXMove.Value)
            ' The reference time always follows the row, read from the time column.
            Assert.Equal(Data.sngCH1(move.Item3, 1), Data.sd0(1))
        Next
    End Sub

    <Fact>
    Public Sub XMoveSliderFollowsTheChosenChannel()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        frm.optCH2.Checked = True
        frm.chkXmove.Checked = True
        ' Rows start at -0.002, so zero falls at row 201; the slider takes this channel's 500-row
        ' range because CH2 is the chosen channel.
        Drop(frm.cmbListFile2, Sine(500, -0.002))
        Assert.Equal(500, frm.trkXMove.Maximum)
        Assert.Equal(201, frm.trkXMove.Value)
        ' Only the chosen channel's reference moves, to 202, while CH1 keeps 501.
        frm.btnmp.PerformClick()
        Assert.Equal(202, Data.i0pt(2))
        Assert.Equal(501, Data.i0pt(1))
        ' Choosing CH1 again brings back its own range and reference on the slider.
        frm.optCH1.Checked = True
        Assert.Equal(1001, frm.trkXMove.Maximum)
        Assert.Equal(501, frm.trkXMove.Value)
        ' X-move off leaves the slider on the last shown channel, within that channel's range
        frm.optCH2.Checked = True
        frm.chkXmove.Checked = False
        Assert.Equal(500, frm.trkXMove.Maximum)
        Assert.Equal(201, frm.trkXMove.Value)
        ' a hidden chosen channel takes the slider too, on X-move and on a new file
        frm.chkCH1.Checked = False
        frm.optCH1.Checked = True
        frm.chkXmove.Checked = True
        Assert.Equal(1001, frm.trkXMove.Maximum)
        ' The new 300-row file starts at -0.001, so its zero is row 101, and one step takes it to
        ' 102.
        frm.cmbListFile1.Items.Add(Sine(300, -0.001))
        frm.cmbListFile1.SelectedIndex = 1
        Assert.Equal(300, frm.trkXMove.Maximum)
        frm.btnmp.PerformClick()
        Assert.Equal(102, frm.trkXMove.Value)
    End Sub

    <Fact>
    Public Sub ReadingStartsInsideTheFrameAndStepsWrapAtBothEnds()
        Dim frm As FMOSCL = Started()
        ' 30 ms of samples 10 us apart from -5 ms; at 1 ms and 50 px a division the frame shows
        ' from 0 to two samples a pixel
        Drop(frm.cmbListFile1, Sine(3001, -0.005))
        ' The number of samples the frame holds is twice the drawable width, since two samples
        ' fall on each pixel.
        Dim shown As Integer = (frm.picBox.Width - 2 * Data.PadX) * 2
        Using dlg As New fclsVread
            dlg.Show(frm)
            Dim trk As TrackBar = dlg.trkDposit
            ' The reading range starts at the zero row, 501, and spans about one frame's width,
            ' with the slider beginning near the middle.
            Assert.Equal(501, trk.Minimum)
            Assert.InRange(trk.Maximum, 501 + shown, 502 + shown)
            Assert.InRange(trk.Value, 501 + shown \ 2, 502 + shown \ 2)
            ' A single step from either end wraps to the other end, and a larger step that passes
            ' an end lands just inside the opposite end.
            Slide(trk, trk.Maximum)
            dlg.btnp.PerformClick()
            Assert.Equal(trk.Minimum, trk.Value)
            dlg.btnm.PerformClick()
            Assert.Equal(trk.Maximum, trk.Value)
            Slide(trk, trk.Maximum - 5)
            dlg.btnpp.PerformClick()
            Assert.Equal(trk.Minimum + 5, trk.Value)
            Slide(trk, trk.Minimum + 20)
            dlg.btnmmm.PerformClick()
            Assert.Equal(trk.Maximum - 80, trk.Value)
        End Using
    End Sub

    <Fact>
    Public Sub MemorizeKeepsUpToFourRecordsAndTheFifthPressClears()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        Using dlg As New fclsVread
            dlg.Show(frm)
            ' The records are drawn in the lower half of the status picture, inside the bottom
            ' padding.
            Dim records As New Rectangle(9, frm.picStatus.Height \ 2, 90, frm.picStatus.Height \ 2 - Data.PadY)
            For n = 1 To 4
                dlg.btnp.PerformClick()
                dlg.btnMem.PerformClick()
                Assert.Equal(n, Data.imCnts)
                ' Each press stores the current reading position as the record's second value.
                Assert.Equal(CSng(dlg.trkDposit.Value), Data.sdm(n, 2))
            Next
            Assert.True(Painted(frm.picStatus.Image, records) > 0)
            ' A fifth press clears the count and erases the drawn records.
            dlg.btnMem.PerformClick()
            Assert.Equal(0, Data.imCnts)
            Assert.Equal(0, Painted(frm.picStatus.Image, records))
        End Using
    End Sub

    <Fact>
    Public Sub ReadingOfEachChannelKeepsToItsOwnSamplesAndLabel()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(301, -0.0015))
        Drop(frm.cmbListFile2, Sine(1001, -0.005))
        Using dlg As New fclsVread
            dlg.Show(frm)
            ' The reading range for the 301-row file runs from its zero row, 151, to its last row,
            ' 301.
            Assert.Equal(151, dlg.trkDposit.Minimum)
            Assert.Equal(301, dlg.trkDposit.Maximum)
            dlg.optCH2V.Checked = True
            Assert.Equal(501, dlg.trkDposit.Minimum)
            Assert.Equal(1001, dlg.trkDposit.Maximum)
            Dim n As Integer = dlg.trkDposit.Value
            ' The expected bitmap is drawn by the dialog's own WriteValue from CH2's samples at
            ' the slider row, then compared pixel by pixel with what the dialog shows.
            Dim want As Bitmap = dlg.WriteValue(New Bitmap(dlg.picVread.Width, dlg.picVread.Height), 10, 5, 2, n, Data.sngCH2(n, 1), Data.sngCH2(n, 2), Data.imCnts, Data.colc(1))
            Assert.True(SameImage(want, dlg.picVread.Image))
        End Using
    End Sub

    <Fact>
    Public Sub EvaluationEditionKeepsCh3Ch4AndImageOutputDisabled()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        ' After a file is loaded, the CH3 and CH4 controls and the image output item are all still
        ' disabled.
        For Each c As Control In {frm.cmbListFile3, frm.cmbListFile4, frm.chkCH3, frm.chkCH4, frm.optCH3, frm.optCH4}
            Assert.False(c.Enabled, c.Name)
        Next
        For Each m As ToolStripItem In {frm.mnuCH3Opn, frm.mnuCH4Opn, frm.mnuCH3Close, frm.mnuCH4Close, frm.mnuImgOut}
            Assert.False(m.Enabled, m.Name)
        Next
        Using dlg As New fclsVread
            dlg.Show(frm)
            Assert.False(dlg.optCH3V.Enabled Or dlg.optCH4V.Enabled)
        End Using
    End Sub
End Class
