' Handles the form's scope display: drag-and-drop of file paths into four per-channel combo boxes,
' clearing horizontal bands of the info bitmap, and full redraws of the plot when the time, volt
' or horizontal-offset trackbars move. Each scroll handler first writes the trackbar value into
' the shared Data settings. It then rebuilds objBMP in a fixed order: a new bitmap, WriteFrame,
' WriteFig3 for each checked channel that has a file selected, rmProto, and WriteCursor for each
' checked channel. The time and volt handlers also repaint objInfBMP: they clear its top band with
' EraseInfo and redraw it with WriteInfo2. Because later drawing lands on top of earlier drawing,
' cursors end up over the traces, and the finished bitmaps are assigned to picBox and picStatus
' last.
Option Strict Off
Option Explicit On

Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints an opaque black rectangle over the top band of the padded area and returns the same
    ''' bitmap, drawn on in place. The origin moves to (sPadX-1, sPadY-1), and the band is sHor+1
    ''' wide and sVer/2-20 tall. For a 400x300 bitmap with sPadX=10 and sPadY=20: sHor=380 and
    ''' sVer=260, so the fill spans 381x110 pixels starting at bitmap pixel (9,19).
    ''' </summary>
    Public Function EraseInfo(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single) As Bitmap
        Dim obj			As System.Drawing.Graphics
        Dim objBrush	As System.Drawing.Brush
        Dim sWidth		As Single
        Dim sHeight		As Single
        Dim sHor		As Single
        Dim sVer		As Single

        obj = Graphics.FromImage(objBMPF)
        sWidth = objBMPF.Width
        sHeight = objBMPF.Height
        sHor = sWidth - sPadX * 2
        sVer = sHeight - sPadY * 2
        obj.TranslateTransform(sPadX - 1, sPadY - 1)
        obj.ScaleTransform(1, 1)

        objBrush = New SolidBrush(System.Drawing.Color.FromArgb(255, 0, 0, 0))
        Dim points As Point()
        ' Point takes Integers, and Option Strict Off lets these Single/Double values convert
        ' implicitly with rounding. sVer/2 uses floating division, so an odd sVer yields a .5
        ' value that is rounded.
        points = New Point() {
                New Point(0, 0),
                New Point(sHor + 1, 0),
                New Point(sHor + 1, (sVer / 2) - 20),
                New Point(0, ((sVer / 2) - 20))
                }


        obj.FillPolygon(objBrush, points)
        obj.Dispose()
        objBrush.Dispose()
        Return objBMPF

    End Function

    ''' <summary>
    ''' Fills the 20-pixel strip that starts where EraseInfo's band stops (y from sVer/2-20 to
    ''' sVer/2) and returns the same bitmap. The strip is sHor+10 wide, 9 pixels wider than
    ''' EraseInfo's band. With sVer=260 it covers rows 110 to 130 of the translated area.
    ''' </summary>
    Public Function EraseInfXV(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single) As Bitmap
        Dim obj			As System.Drawing.Graphics
        Dim objBrush	As System.Drawing.Brush
        Dim sWidth		As Single
        Dim sHeight		As Single
        Dim sHor		As Single
        Dim sVer		As Single

        obj = Graphics.FromImage(objBMPF)
        sWidth = objBMPF.Width
        sHeight = objBMPF.Height
        sHor = sWidth - sPadX * 2
        sVer = sHeight - sPadY * 2

        obj.TranslateTransform(sPadX - 1, sPadY - 1)
        obj.ScaleTransform(1, 1)
        objBrush = New SolidBrush(System.Drawing.Color.FromArgb(255, 0, 0, 0))
        Dim points As Point()
        points = New Point() {
                New Point(0, (sVer / 2) - 20),
                New Point(sHor + 10, ((sVer / 2) - 20)),
                New Point(sHor + 10, sVer / 2),
                New Point(0, sVer / 2)
                }
        obj.FillPolygon(objBrush, points)

        obj.Dispose()
        objBrush.Dispose()
        Return objBMPF

    End Function

    ''' <summary>
    ''' Fills the lower half of the padded area, from sVer/2 down to sVer, at the same sHor+10
    ''' width. Together with EraseInfo and EraseInfXV, this tiles the full height sVer without gaps.
    ''' With sVer=260 it covers rows 130 to 260 of the translated area.
    ''' </summary>
    Public Function EraseInfMD(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single) As Bitmap
        Dim obj			As System.Drawing.Graphics
        Dim objBrush	As System.Drawing.Brush
        Dim sWidth		As Single
        Dim sHeight		As Single
        Dim sHor		As Single
        Dim sVer		As Single

        obj = Graphics.FromImage(objBMPF)
        sWidth = objBMPF.Width
        sHeight = objBMPF.Height
        sHor = sWidth - sPadX * 2
        sVer = sHeight - sPadY * 2

        obj.TranslateTransform(sPadX - 1, sPadY - 1)
        obj.ScaleTransform(1, 1)
        objBrush = New SolidBrush(System.Drawing.Color.FromArgb(255, 0, 0, 0))
        Dim points As Point()
        points = New Point() {
                New Point(0, sVer / 2),
                New Point(sHor + 10, (sVer / 2)),
                New Point(sHor + 10, sVer),
                New Point(0, sVer)
                }
        ' Both disposals follow the fill, so the Graphics and brush are released while the bitmap,
        ' which the caller owns, stays usable.
        obj.FillPolygon(objBrush, points)
        obj.Dispose()
        objBrush.Dispose()
        Return objBMPF

    End Function

    ''' <summary>
    ''' Accepts only file-list drags. Any other data gets the None effect, so the cursor shows a
    ''' drop is not allowed and no DragDrop fires for it.
    ''' </summary>
    Private Sub cmbListFile4_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile4.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All

        Else

            e.Effect = DragDropEffects.None

        End If
    End Sub

    ''' <summary>
    ''' Marks channel 4 as active and appends every dropped path, keeping earlier items. Duplicates
    ''' are added again.
    ''' </summary>
    Private Sub cmbListFile4_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile4.DragDrop
        chkCH4.Checked = True
        Dim i As Integer

        Dim ss() As String


        ss = CType(e.Data.GetData("FileDrop", False), String())

        For i = 0 To ss.Length - 1
            cmbListFile4.Items.Add(ss(i))
        Next

        ' Always selects index 0, which is the oldest item in the list, not necessarily one of the
        ' paths just dropped. Changing the index raises SelectedIndexChanged.
        cmbListFile4.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same file-drop filter as the other channels, for channel 3's combo.
    ''' </summary>
    Private Sub cmbListFile3_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile3.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All

        Else

            e.Effect = DragDropEffects.None

        End If
    End Sub

    ''' <summary>
    ''' Channel 3 counterpart of the drop handler: checks chkCH3, appends the paths and selects the
    ''' first list entry.
    ''' </summary>
    Private Sub cmbListFile3_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile3.DragDrop
        chkCH3.Checked = True
        Dim i As Integer

        Dim ss() As String
        ss = CType(e.Data.GetData("FileDrop", False), String())

        For i = 0 To ss.Length - 1
            cmbListFile3.Items.Add(ss(i))
        Next

        cmbListFile3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same file-drop filter, for channel 2's combo.
    ''' </summary>
    Private Sub cmbListFile2_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile2.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All

        Else

            e.Effect = DragDropEffects.None

        End If
    End Sub

    ''' <summary>
    ''' Channel 2 counterpart: checks chkCH2, appends the dropped paths and selects index 0.
    ''' </summary>
    Private Sub cmbListFile2_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile2.DragDrop
        chkCH2.Checked = True
        Dim i As Integer

        Dim ss() As String

        ss = CType(e.Data.GetData("FileDrop", False), String())

        For i = 0 To ss.Length - 1
            cmbListFile2.Items.Add(ss(i))
        Next

        cmbListFile2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same file-drop filter, for channel 1's combo. The handler name has no channel number, but it
    ''' is wired to cmbListFile1.
    ''' </summary>
    Private Sub cmbListFile_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All

        Else

            e.Effect = DragDropEffects.None

        End If
    End Sub

    ''' <summary>
    ''' Channel 1 counterpart: checks chkCH1, appends the paths and selects index 0.
    ''' </summary>
    Private Sub cmbListFile_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles cmbListFile1.DragDrop
        chkCH1.Checked = True
        Dim i As Integer

        Dim ss() As String

        'Acquires the dropped file names from IDataObject
        ss = CType(e.Data.GetData("FileDrop", False), String())

        For i = 0 To ss.Length - 1
            cmbListFile1.Items.Add(ss(i))
        Next

        cmbListFile1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The trackbar value is used directly as an index into the time tables (strTdiv here, TimeDiv
    ''' below). Its range must stay within those arrays.
    ''' </summary>
    Private Sub trkTime_Scroll(sender As Object, e As System.EventArgs) Handles trkTime.Scroll
        Data.intTdiv = trkTime.Value
        lblTDiv.Text = Data.strTdiv(Data.intTdiv)

        ' Only the top band of the info bitmap is cleared, and the WriteInfo2 calls further down
        ' draw the channel text again. The x padding is fixed at 10 here rather than Data.PadX.
        objInfBMP = EraseInfo(objInfBMP, 10, Data.PadY)

        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
            ' The plot bitmap is replaced only when at least one channel is checked. Otherwise the
            ' earlier objBMP is kept, and none of the drawing below runs because every branch
            ' needs a checked channel.
            objBMP = New Bitmap(picBox.Width, picBox.Height)
            objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)
        End If

        ' TargetCh stays 0 when no option button is checked, and sd0(0) is then passed for every channel.
        Dim TargetCh	As Integer
        If optCH1.Checked Then TargetCh = 1
        If optCH2.Checked Then TargetCh = 2
        If optCH3.Checked Then TargetCh = 3
        If optCH4.Checked Then TargetCh = 4

        ' SelectedItem is an Object, and with Option Strict Off this is a late-bound string
        ' comparison. An empty selection (Nothing) compares equal to "", so a channel with no file
        ' selected draws no trace.
        If chkCH1.Checked And cmbListFile1.SelectedItem <> "" Then
            ' Each channel passes its own volt setting, y offset, sample buffer and trace colour.
            ' The x offset is shared, and sd0 is picked by the option-selected channel, not by the
            ' channel being drawn.
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(1)), Data.sgl0px, Data.sgl0py(1), Data.sd0(TargetCh), Data.sngCH1, Data.col(0))

        End If
        If chkCH2.Checked And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(2)), Data.sgl0px, Data.sgl0py(2), Data.sd0(TargetCh), Data.sngCH2, Data.col(1))

        End If
        If chkCH3.Checked And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(3)), Data.sgl0px, Data.sgl0py(3), Data.sd0(TargetCh), Data.sngCH3, Data.col(2))

        End If
        If chkCH4.Checked And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(4)), Data.sgl0px, Data.sgl0py(4), Data.sd0(TargetCh), Data.sngCH4, Data.col(3))

        End If


        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
            ' rmProto runs after every trace is drawn and before any cursor, so the cursors drawn
            ' next are not affected by it.
            objBMP = rmProto(objBMP, Data.PadX, Data.PadY)

        End If
        If chkCH1.Checked Then

            ' Cursor colours come from colc, while traces use col. Both are indexed 0 to 3 for
            ' channels 1 to 4, unlike the 1-based intVdiv and sgl0py.
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(1), Data.colc(0))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 1, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(1)), Data.colc(0))

        End If
        If chkCH2.Checked Then

            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(2), Data.colc(1))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 2, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(2)), Data.colc(1))

        End If
        If chkCH3.Checked Then

            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(3), Data.colc(2))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 3, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(3)), Data.colc(2))

        End If
        If chkCH4.Checked Then

            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(4), Data.colc(3))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 4, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(4)), Data.colc(3))

        End If

        ' The picture boxes get the finished bitmaps only at the end, so partial drawing is never
        ' shown.
        picStatus.Image = objInfBMP
        picBox.Image = objBMP
    End Sub

    ''' <summary>
    ''' Stores the new volt setting only for the channel whose option button is selected, then
    ''' redraws every checked channel. If no option is selected, neither the setting nor lblVdiv
    ''' changes, though the redraw still runs.
    ''' </summary>
    Private Sub trkVolt_Scroll(sender As Object, e As System.EventArgs) Handles trkVolt.Scroll

        objInfBMP = EraseInfo(objInfBMP, 10, Data.PadY)

        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
            objBMP = New Bitmap(picBox.Width, picBox.Height)
            objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)
        End If
        Dim TargetCh	As Integer
        If optCH1.Checked Then
            ' intVdiv is indexed 1 to 4 by channel. The trackbar value then indexes strVDiv and
            ' VoltDiv, so it must stay within those tables.
            Data.intVdiv(1) = trkVolt.Value
            lblVdiv.Text = Data.strVDiv(trkVolt.Value)
            TargetCh = 1
        End If
        If optCH2.Checked Then
            Data.intVdiv(2) = trkVolt.Value
            lblVdiv.Text = Data.strVDiv(trkVolt.Value)
            TargetCh = 2
        End If
        If optCH3.Checked Then
            Data.intVdiv(3) = trkVolt.Value
            lblVdiv.Text = Data.strVDiv(trkVolt.Value)
            TargetCh = 3
        End If
        If optCH4.Checked Then
            Data.intVdiv(4) = trkVolt.Value
            lblVdiv.Text = Data.strVDiv(trkVolt.Value)
            TargetCh = 4
        End If

        ' These WriteInfo2 calls repaint the info text right after EraseInfo. The same calls run
        ' again after the cursors below, drawing the same text over itself.
        If chkCH1.Checked Then
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 1, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(1)), Data.colc(0))

        End If
        If chkCH2.Checked Then
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 2, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(2)), Data.colc(1))

        End If
        If chkCH3.Checked Then
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 3, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(3)), Data.colc(2))

        End If

        If chkCH4.Checked Then
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 4, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(4)), Data.colc(3))

        End If
        ' Trace pass with the updated volt setting. Channels that have no file selected are
        ' skipped by the late-bound comparison with "".
        If chkCH1.Checked And cmbListFile1.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(1)), Data.sgl0px, Data.sgl0py(1), Data.sd0(TargetCh), Data.sngCH1, Data.col(0))

        End If
        If chkCH2.Checked And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(2)), Data.sgl0px, Data.sgl0py(2), Data.sd0(TargetCh), Data.sngCH2, Data.col(1))

        End If
        If chkCH3.Checked And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(3)), Data.sgl0px, Data.sgl0py(3), Data.sd0(TargetCh), Data.sngCH3, Data.col(2))

        End If
        If chkCH4.Checked And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(4)), Data.sgl0px, Data.sgl0py(4), Data.sd0(TargetCh), Data.sngCH4, Data.col(3))

        End If

        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
            ' Same order as in the time handler: traces, then rmProto, then cursors.
            objBMP = rmProto(objBMP, Data.PadX, Data.PadY)

        End If
        If chkCH1.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(1), Data.colc(0))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 1, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(1)), Data.colc(0))

        End If
        If chkCH2.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(2), Data.colc(1))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 2, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(2)), Data.colc(1))

        End If
        If chkCH3.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(3), Data.colc(2))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 3, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(3)), Data.colc(2))

        End If

        If chkCH4.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(4), Data.colc(3))

            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 4, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(4)), Data.colc(3))

        End If
        ' picBox and picStatus both change here, since the volt label text lives in the info
        ' bitmap.
        picBox.Image = objBMP
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' The new x offset is shared by all channels, so every trace and cursor is redrawn with it.
    ''' The info bitmap is not touched.
    ''' </summary>
    Private Sub trk0px_Scroll(sender As Object, e As System.EventArgs) Handles trk0px.Scroll
        Data.sgl0px = trk0px.Value

        ' EraseCursor acts on the current bitmap. When any channel is checked, that result is
        ' replaced right after by a fresh bitmap, so it matters only when all channels are
        ' unchecked.
        objBMP = EraseCursor(objBMP, Data.PadX, Data.PadY)


        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
            objBMP = New Bitmap(picBox.Width, picBox.Height)
            objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)
        End If
        Dim TargetCh	As Integer
        If optCH1.Checked Then
            ' This early cursor uses the y trackbar's live value, not the stored sgl0py. It is
            ' drawn before the traces and rmProto, so later drawing can paint over it.
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, trk0py.Value, Data.colc(0))
            TargetCh = 1
        End If
        If optCH2.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, trk0py.Value, Data.colc(1))
            TargetCh = 2
        End If
        If optCH3.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, trk0py.Value, Data.colc(2))
            TargetCh = 3
        End If
        If optCH4.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, trk0py.Value, Data.colc(3))
            TargetCh = 4
        End If
        ' Traces are drawn with the updated sgl0px. sd0 is picked by TargetCh, which is 0 when no
        ' option button is selected.
        If chkCH1.Checked And cmbListFile1.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(1)), Data.sgl0px, Data.sgl0py(1), Data.sd0(TargetCh), Data.sngCH1, Data.col(0))

        End If

        If chkCH2.Checked And cmbListFile2.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(2)), Data.sgl0px, Data.sgl0py(2), Data.sd0(TargetCh), Data.sngCH2, Data.col(1))

        End If

        If chkCH3.Checked And cmbListFile3.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(3)), Data.sgl0px, Data.sgl0py(3), Data.sd0(TargetCh), Data.sngCH3, Data.col(2))

        End If

        If chkCH4.Checked And cmbListFile4.SelectedItem <> "" Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), Data.VoltDiv(Data.intVdiv(4)), Data.sgl0px, Data.sgl0py(4), Data.sd0(TargetCh), Data.sngCH4, Data.col(3))

        End If

        If chkCH1.Checked Or chkCH2.Checked Or chkCH3.Checked Or chkCH4.Checked Then
            ' rmProto runs after the traces, as in the other handlers, and before the per-channel
            ' cursors.
            objBMP = rmProto(objBMP, Data.PadX, Data.PadY)

        End If
        ' The final cursors use each channel's stored sgl0py and sit on top of everything drawn
        ' before them.
        If chkCH1.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(1), Data.colc(0))

        End If

        If chkCH2.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(2), Data.colc(1))

        End If

        If chkCH3.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(3), Data.colc(2))

        End If

        If chkCH4.Checked Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(4), Data.colc(3))

        End If

        ' Only the plot picture box is refreshed, because nothing in this handler changes
        ' objInfBMP.
        picBox.Image = objBMP
    End Sub
End Class
