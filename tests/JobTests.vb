''' <summary>
''' One short test for each job in shared/JOBS.md, through the default FMOSCL as the program
''' starts it.
''' </summary>
Public Class JobTests
    ''' <summary>
    ''' Pure cyan, counted in Job11: a nonzero count while the reading dialog is open and zero after
    ''' it closes show the cursor being drawn and then erased.
    ''' </summary>
    Private ReadOnly cursor As Color = Color.FromArgb(0, 255, 255)

    ''' <summary>
    ''' Subclasses the application class only to reach the protected OnCreateMainForm and MainForm
    ''' members.
    ''' </summary>
    Private Class StartProbe
        Inherits Global.OscilloViewer.My.MyApplication
        Function MainFormOf() As Form
            ' MainForm is read after this call, which is what assigns it.
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    <Fact>
    Public Sub Job01_StartShowsEmptyGraticuleAt1msAnd020V()
        ' Started() must hand back the same object that OnCreateMainForm sets as MainForm, so
        ' every test drives the form the program would start.
        Dim frm As FMOSCL = Started()
        Assert.Same(frm, New StartProbe().MainFormOf())
        Assert.Equal("1ms", frm.lblTDiv.Text)
        Assert.Equal("0.20V", frm.lblVdiv.Text)
        Dim bmp As Bitmap = frm.picBox.Image
        ' Two pixels left of PadX lies outside the frame, so an empty graticule leaves it white.
        Assert.Equal(Color.White.ToArgb, bmp.GetPixel(Data.PadX - 2, bmp.Height \ 2).ToArgb)
        Assert.Equal(0, Pixels(bmp, Data.col(0)))
    End Sub

    <Fact>
    Public Sub Job02_FileOpenedForCh1IsListedReadAndDrawn()
        Dim frm As FMOSCL = Started()
        frm.chkCH1.Checked = True
        ' what mnuCH1Opn_Click does once its OpenFileDialog returns OK
        frm.cmbListFile1.Items.Add(Sine(1001, -0.005))
        frm.cmbListFile1.SelectedIndex = 0
        Assert.Equal(1001, Data.sngCH1.GetUpperBound(0))
        ' The expected values fit a time column stepping 0.00001 per index from -0.005: 0.005 /
        ' 0.00001 = 500 steps past index 1 gives 501.
        Assert.Equal(501, Data.i0pt(1))
        Assert.True(Pixels(frm.picBox.Image, Data.col(0)) > 100)
    End Sub

    <Fact>
    Public Sub Job03_FilesDroppedOnCh2AreLoadedAndOtherDataRefused()
        Dim frm As FMOSCL = Started()
        Dim text As DragEventArgs = Dragged(New DataObject(DataFormats.Text, "0.1 0.2"))
        Raise(frm.cmbListFile2, "OnDragEnter", text)
        ' Plain text dragged onto the list is refused with None; only a FileDrop payload gets All.
        Assert.Equal(DragDropEffects.None, text.Effect)
        Dim path As String = Sine(300, -0.001)
        Dim file As DragEventArgs = Dragged(New DataObject(DataFormats.FileDrop, {path}))
        Raise(frm.cmbListFile2, "OnDragEnter", file)
        Assert.Equal(DragDropEffects.All, file.Effect)
        Drop(frm.cmbListFile2, path)
        ' The drop alone turns on the channel's show box and selects the dropped path.
        Assert.True(frm.chkCH2.Checked)
        Assert.Equal(path, frm.cmbListFile2.SelectedItem)
        Assert.Equal(300, Data.sngCH2.GetUpperBound(0))
        Assert.True(Pixels(frm.picBox.Image, Data.col(1)) > 0)
    End Sub

    <Fact>
    Public Sub Job04_PickingAnotherListedFileReloadsTheChannel()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005), Sine(400, -0.001))
        Assert.Equal(1001, Data.sngCH1.GetUpperBound(0))
        frm.cmbListFile1.SelectedIndex = 1
        Assert.Equal(400, Data.sngCH1.GetUpperBound(0))
        ' From -0.001 at 0.00001 per index, 100 steps past index 1 gives 101.
        Assert.Equal(101, Data.i0pt(1))
    End Sub

    <Fact>
    Public Sub Job05_ShowCheckBoxShowsAndHidesTraceCursorAndInfoBox()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        ' A small box just left of the frame at mid-height, where CH1's marker sits at its default
        ' vertical origin.
        Dim marker As New Rectangle(Data.PadX - 12, frm.picBox.Height \ 2 - 4, 10, 8)
        Dim info As New Rectangle(9, 19, 90, 40)
        frm.chkCH1.Checked = False
        Assert.Equal(0, Pixels(frm.picBox.Image, Data.col(0)))
        Assert.Equal(0, Painted(frm.picBox.Image, marker))
        Assert.Equal(0, Painted(frm.picStatus.Image, info))
        frm.chkCH1.Checked = True
        Assert.True(Pixels(frm.picBox.Image, Data.col(0)) > 0)
        Assert.True(Painted(frm.picBox.Image, marker) > 0)
        Assert.True(Painted(frm.picStatus.Image, info) > 0)
    End Sub

    <Fact>
    Public Sub Job06_ChosenChannelBringsItsOwnKnobsAndLabel()
        Dim frm As FMOSCL = Started()
        frm.optCH2.Checked = True
        Slide(frm.trkVolt, 9)
        Slide(frm.trk0py, 5)
        frm.optCH1.Checked = True
        ' CH1 still holds its defaults, trkVolt 6 and 0.20V, although CH2's sliders were moved
        ' while it was chosen.
        Assert.Equal(6, frm.trkVolt.Value)
        Assert.Equal(0, frm.trk0py.Value)
        Assert.Equal("0.20V", frm.lblVdiv.Text)
        frm.optCH2.Checked = True
        Assert.Equal(9, frm.trkVolt.Value)
        Assert.Equal(5, frm.trk0py.Value)
        Assert.Equal("2.00V", frm.lblVdiv.Text)
    End Sub

    <Fact>
    Public Sub Job07_TimeSliderSetsTimePerDivisionForAll()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        Dim before As Image = frm.picBox.Image
        Slide(frm.trkTime, 20)
        Assert.Equal(20, Data.intTdiv)
        Assert.Equal("5ms", frm.lblTDiv.Text)
        ' The redraw replaces the Image object, and the new time/div changes the trace's pixel
        ' count.
        Assert.NotSame(before, frm.picBox.Image)
        Assert.NotEqual(Pixels(before, Data.col(0)), Pixels(frm.picBox.Image, Data.col(0)))
    End Sub

    <Fact>
    Public Sub Job08_VoltSliderSetsOnlyTheChosenChannel()
        Dim frm As FMOSCL = Started()
        Slide(frm.trkVolt, 9)
        ' At start CH1 is the chosen channel, so only its volt/div index changes and CH2 keeps 6.
        Assert.Equal(9, Data.intVdiv(1))
        Assert.Equal(6, Data.intVdiv(2))
        Assert.Equal("2.00V", frm.lblVdiv.Text)
    End Sub

    <Fact>
    Public Sub Job09_PositionSlidersMoveZeroForAllInXAndPerChannelInY()
        Dim frm As FMOSCL = Started()
        frm.chkCH1.Checked = True
        Slide(frm.trk0px, 10)
        Assert.Equal(10.0F, Data.sgl0px)
        Dim bottom As Integer = frm.picBox.Height - Data.PadY + 1
        ' Moving the x origin shifts its marker under the frame to the right of PadX and clears
        ' the old spot.
        Assert.True(Painted(frm.picBox.Image, New Rectangle(Data.PadX + 45, bottom, 8, 6)) > 0)
        Assert.Equal(0, Painted(frm.picBox.Image, New Rectangle(Data.PadX - 5, bottom, 8, 6)))
        Slide(frm.trk0py, -4)
        Assert.Equal(-4.0F, Data.sgl0py(1))
        Assert.Equal(0.0F, Data.sgl0py(2))
    End Sub

    <Fact>
    Public Sub Job10_XMoveShiftsTheTimeOriginAndShowsT0()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        frm.chkXmove.Checked = True
        ' The X-move bar spans CH1's index range, 1 to 1001, and starts at the loaded origin.
        Assert.Equal(1, frm.trkXMove.Minimum)
        Assert.Equal(1001, frm.trkXMove.Maximum)
        Assert.Equal(501, frm.trkXMove.Value)
        ' btnmpp steps 10 samples forward: 501 becomes 511, and sd0(1) at 0.00001 per index is
        ' 0.0001.
        frm.btnmpp.PerformClick()
        Assert.Equal(511, Data.i0pt(1))
        Assert.Equal(511, frm.trkXMove.Value)
        Assert.Equal(0.0001F, Data.sd0(1))
        Slide(frm.trkXMove, 701)
        ' Index 701 is 200 steps past 501, so sd0(1) is 0.002.
        Assert.Equal(0.002F, Data.sd0(1))
        Assert.True(Painted(frm.picStatus.Image, New Rectangle(9, frm.picStatus.Height \ 2 - 21, 90, 16)) > 0)
        ' a chosen channel without a file has no origin to move
        frm.optCH2.Checked = True
        For Each button In {frm.btnmppp, frm.btnmn, frm.btnmnn, frm.btnmnnn}
            button.PerformClick()
        Next
        Assert.Equal(701, Data.i0pt(1))
        ' With the channel number 0, each handler still redraws every shown channel, so CH1's
        ' trace survives.
        Assert.True(Pixels(frm.picBox.Image, Data.col(0)) > 0)
    End Sub

    <Fact>
    Public Sub Job11_ReadingDialogShowsCursorMemorizesAndRestoresOnClose()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        Dim dlg As New fclsVread
        dlg.Show(frm)
        Assert.True(dlg.optCH1V.Checked)
        Assert.True(Pixels(frm.picBox.Image, cursor) > 0)
        Dim at As Integer = dlg.trkDposit.Value
        dlg.btnp.PerformClick()
        ' btnp moves the reading position one sample right.
        Assert.Equal(at + 1, dlg.trkDposit.Value)
        dlg.btnMem.PerformClick()
        Assert.Equal(1, Data.imCnts)
        ' The first memorized row holds 1 in column 1, the position in column 2 and CH1's column-2
        ' sample there in column 4.
        Assert.Equal(1.0F, Data.sdm(1, 1))
        Assert.Equal(at + 1.0F, Data.sdm(1, 2))
        Assert.Equal(Data.sngCH1(at + 1, 2), Data.sdm(1, 4))
        ' Closing disposes the dialog and removes the cursor from the main graph.
        dlg.btnClose.PerformClick()
        Assert.True(dlg.IsDisposed)
        Assert.Equal(0, Pixels(frm.picBox.Image, cursor))
    End Sub

    <Fact>
    Public Sub Job12_ClosingCh1FileKeepsCh2()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        Drop(frm.cmbListFile2, Sine(300, -0.001))
        frm.mnuCH1Close.PerformClick()
        ' Closing CH1 empties its list and unticks it, while CH2 stays shown and drawn.
        Assert.Empty(frm.cmbListFile1.Items)
        Assert.False(frm.chkCH1.Checked)
        Assert.True(frm.chkCH2.Checked)
        Assert.Equal(0, Pixels(frm.picBox.Image, Data.col(0)))
        Assert.True(Pixels(frm.picBox.Image, Data.col(1)) > 0)
        ' a hidden channel keeps its file and stays hidden
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        frm.chkCH1.Checked = False
        ' Close acts only on a shown channel: with CH1 hidden, its single file stays listed and
        ' nothing is drawn.
        frm.mnuCH1Close.PerformClick()
        Assert.Single(frm.cmbListFile1.Items)
        Assert.Equal(0, Pixels(frm.picBox.Image, Data.col(0)))
    End Sub

    <Fact>
    Public Sub Job13_CloseAllRemovesEveryShownFile()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        Drop(frm.cmbListFile2, Sine(300, -0.001))
        ' Close All empties both lists, unticks both channels and leaves no trace of either
        ' colour.
        frm.tsbAllClose.PerformClick()
        Assert.Empty(frm.cmbListFile1.Items)
        Assert.Empty(frm.cmbListFile2.Items)
        Assert.False(frm.chkCH1.Checked Or frm.chkCH2.Checked)
        Assert.Equal(0, Pixels(frm.picBox.Image, Data.col(0)) + Pixels(frm.picBox.Image, Data.col(1)))
    End Sub

    <Fact>
    Public Sub Job14_GraphSavesAsBmp()
        Dim frm As FMOSCL = Started()
        Drop(frm.cmbListFile1, Sine(1001, -0.005))
        Dim path As String = IO.Path.GetTempFileName()
        ' what tsbSave_Click does once its SaveFileDialog returns OK
        frm.picBox.Image.Save(path, Imaging.ImageFormat.Bmp)
        ' A BMP file begins with the ASCII bytes BM.
        Assert.Equal("BM", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(path), 0, 2))
        Using saved As Image = Image.FromFile(path)
            Assert.Equal(frm.picBox.Image.Size, saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub Job15_ExitClosesTheWindow()
        Dim frm As FMOSCL = Started()
        ' The exit menu item closes the form, which disposes it.
        frm.終了ToolStripMenuItem.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
