' Manages a four-channel waveform viewer: it lists opened files per channel, loads channel 1's
' samples, and redraws the waveform and status bitmaps when a channel checkbox or the channel 1
' file selection changes. Each redraw starts from a fresh framed bitmap, draws a trace for every
' checked channel that has a selected file, calls rmProto, then adds a cursor and a scale readout
' for each checked channel before handing objBMP and objInfBMP to picBox and picStatus. All
' handlers share the form fields objBMP and objInfBMP and the Data holder's arrays, where
' per-channel slots are indexed 1 to 4 and colours 0 to 3. Loading a channel 1 file first finds
' its zero reference row and value (it0, i0pt, sd0), and when channel 1 is option-selected with
' Xmove on, it also sets the trkXMove range to that file's rows.
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form
    'メンバー定義

    Private Sub chkCH3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCH3.CheckedChanged

        'Initialize************************************************
        objBMP = EraseCursor(objBMP, Data.PadX, Data.PadY)         'read out picturebox of waveform and assign cursor erased 
        ' Unlike objBMP, objInfBMP is not replaced with a new bitmap; it is erased in place by
        ' EraseInfo and EraseInfXV, and its readouts are rewritten further down.
        objInfBMP = EraseInfo(objInfBMP, 10, Data.PadY)         'read out picturebox of informatioion area cursor erased
        objInfBMP = EraseInfXV(objInfBMP, 10, Data.PadY)
        ' Replacing objBMP with a blank bitmap at the picture box's current size means every
        ' redraw rebuilds all traces from scratch, and a resized picBox gets a matching canvas on
        ' its next redraw.
        objBMP = New Bitmap(picBox.Width, picBox.Height)        'prepare instance of objBMP = picturebox
        ' The frame is drawn first so that the traces, rmProto and the cursors all work on top of
        ' it.
        objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)  'write frame
        'display waveform***********************************************
        Dim TargetCh As Integer
        ' TargetCh is the channel picked by the option buttons. It stays 0 if none is checked.
        If optCH1.Checked Then : TargetCh = 1 : End If
        If optCH2.Checked Then : TargetCh = 2 : End If
        If optCH3.Checked Then : TargetCh = 3 : End If
        If optCH4.Checked Then : TargetCh = 4 : End If

        ' A trace needs both a checked box and a selected file, while the cursor steps below need
        ' only the checkbox.
        If chkCH1.Checked And (cmbListFile1.SelectedItem <> "") Then
            ' Every trace is drawn against sd0(TargetCh), the zero reference of the option-selected
            ' channel, not against its own channel's reference.
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                      Data.VoltDiv(Data.intVdiv(1)), Data.sgl0px, Data.sgl0py(1), _
                       Data.sd0(TargetCh), Data.sngCH1, Data.col(0))
            If chkXmove.Checked Then
                ' This readout always uses TargetCh, so each shown channel redraws the same
                ' selected-channel reference rather than its own.
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        If chkCH2.Checked And (cmbListFile2.SelectedItem <> "") Then
            ' Channel n always uses array slot n (intVdiv, sgl0py, sngCHn) and colour slot n - 1
            ' (col, colc). The time scale TimeDiv(intTdiv) and the horizontal origin sgl0px are
            ' shared by all four channels.
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(2)), Data.sgl0px, Data.sgl0py(2), _
                       Data.sd0(TargetCh), Data.sngCH2, Data.col(1))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        ' chkCH3's new state is read here, so unchecking it drops trace 3 and, further down,
        ' cursor 3 on this same redraw.
        If chkCH3.Checked And (cmbListFile3.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(3)), Data.sgl0px, Data.sgl0py(3), _
                       Data.sd0(TargetCh), Data.sngCH3, Data.col(2))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        If chkCH4.Checked And (cmbListFile4.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(4)), Data.sgl0px, Data.sgl0py(4), _
                       Data.sd0(TargetCh), Data.sngCH4, Data.col(3))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        'remove prototype
        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' This runs once after every trace and before any cursor, so it acts only on the frame
            ' and the traces. When no channel is checked it is skipped and the bare frame stays.
            objBMP = rmProto(objBMP, Data.PadX, Data.PadY)
        End If
        'display cursor
        If chkCH1.Checked = True Then
            ' A checked channel with no file still gets its cursor at sgl0px, sgl0py(n) and its
            ' scale line, so an empty channel remains marked on the plot.
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(1), Data.colc(0))
            ' The label strings strTdiv and strVDiv are picked with the same intTdiv and intVdiv
            ' indexes that chose TimeDiv and VoltDiv for the trace, which keeps the printed scale
            ' in step with the drawn one.
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 1, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(1)), Data.colc(0))
        End If
        If chkCH2.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(2), Data.colc(1))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 2, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(2)), Data.colc(1))
        End If
        If chkCH3.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(3), Data.colc(2))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 3, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(3)), Data.colc(2))
        End If
        If chkCH4.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(4), Data.colc(3))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 4, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(4)), Data.colc(3))
        End If
        ' Both images are assigned only at the end, so the controls never show a half-built
        ' bitmap.
        picBox.Image = objBMP
        picStatus.Image = objInfBMP
    End Sub

    ''' <summary>
    ''' Performs the same redraw as chkCH3_CheckedChanged. Because each step reads all four
    ''' checkboxes rather than the sender, both handlers produce the same picture for the same
    ''' control state, and a change to one should be copied to the other.
    ''' </summary>
    Private Sub chkCH4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCH4.CheckedChanged

        'Initialize************************************************
        objBMP = EraseCursor(objBMP, Data.PadX, Data.PadY)         'read out picturebox of waveform and assign cursor erased 
        objInfBMP = EraseInfo(objInfBMP, 10, Data.PadY)         'read out picturebox of informatioion area cursor erased
        objInfBMP = EraseInfXV(objInfBMP, 10, Data.PadY)
        objBMP = New Bitmap(picBox.Width, picBox.Height)        'prepare instance of objBMP = picturebox
        objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)  'write frame
        'display waveform***********************************************
        Dim TargetCh As Integer
        If optCH1.Checked Then : TargetCh = 1 : End If
        If optCH2.Checked Then : TargetCh = 2 : End If
        If optCH3.Checked Then : TargetCh = 3 : End If
        If optCH4.Checked Then : TargetCh = 4 : End If

        ' As in the chkCH3 handler, every trace is offset by sd0(TargetCh), the zero reference of
        ' the option-selected channel.
        If chkCH1.Checked And (cmbListFile1.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                      Data.VoltDiv(Data.intVdiv(1)), Data.sgl0px, Data.sgl0py(1), _
                       Data.sd0(TargetCh), Data.sngCH1, Data.col(0))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        If chkCH2.Checked And (cmbListFile2.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(2)), Data.sgl0px, Data.sgl0py(2), _
                       Data.sd0(TargetCh), Data.sngCH2, Data.col(1))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        If chkCH3.Checked And (cmbListFile3.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(3)), Data.sgl0px, Data.sgl0py(3), _
                       Data.sd0(TargetCh), Data.sngCH3, Data.col(2))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        If chkCH4.Checked And (cmbListFile4.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(4)), Data.sgl0px, Data.sgl0py(4), _
                       Data.sd0(TargetCh), Data.sngCH4, Data.col(3))
            If chkXmove.Checked Then
                objInfBMP = WriteInfXV(objInfBMP, 10, Data.PadY, TargetCh, Data.sd0(TargetCh), Data.colc(TargetCh - 1))
            End If
        End If
        'remove prototype
        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' This sits between the traces and the cursors for the same reason as in the chkCH3
            ' handler.
            objBMP = rmProto(objBMP, Data.PadX, Data.PadY)
        End If
        'display cursor
        If chkCH1.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(1), Data.colc(0))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 1, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(1)), Data.colc(0))
        End If
        If chkCH2.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(2), Data.colc(1))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 2, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(2)), Data.colc(1))
        End If
        If chkCH3.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(3), Data.colc(2))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 3, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(3)), Data.colc(2))
        End If
        If chkCH4.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(4), Data.colc(3))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 4, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(4)), Data.colc(3))
        End If
        picBox.Image = objBMP
        picStatus.Image = objInfBMP

    End Sub

    Private Sub tsbDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only when picBox already holds an image does it close files: for each checked channel with a
    ''' selected file, that file is removed from the channel's list and the box is unchecked.
    ''' </summary>
    Private Sub tsbAllClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAllClose.Click
        If picBox.Image Is Nothing = False Then
            If chkCH1.Checked And (cmbListFile1.SelectedItem <> "") Then
                ' Only the selected file is removed. Any other files opened into this channel stay
                ' in the list.
                cmbListFile1.Items.RemoveAt(cmbListFile1.SelectedIndex)
                chkCH1.Checked = False
            End If
            If chkCH2.Checked And (cmbListFile2.SelectedItem <> "") Then
                cmbListFile2.Items.RemoveAt(cmbListFile2.SelectedIndex)
                chkCH2.Checked = False
            End If
            If chkCH3.Checked And (cmbListFile3.SelectedItem <> "") Then
                cmbListFile3.Items.RemoveAt(cmbListFile3.SelectedIndex)
                ' Setting Checked to False raises chkCH3_CheckedChanged here, and chkCH4's below,
                ' and each redraws at once. Those intermediate images are thrown away when
                ' picBox.Image is cleared and then replaced after this block.
                chkCH3.Checked = False
            End If
            If chkCH4.Checked And (cmbListFile4.SelectedItem <> "") Then
                cmbListFile4.Items.RemoveAt(cmbListFile4.SelectedIndex)
                chkCH4.Checked = False
            End If
            picBox.Image = Nothing
        End If
        ' This runs whether or not anything was closed, so the button always leaves a blank framed
        ' plot. objInfBMP and picStatus are left as they were.
        objBMP = New Bitmap(picBox.Width, picBox.Height)        'prepare instance of objBMP = picturebox
        objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)  'write frame
        picBox.Image = objBMP
    End Sub

    Private Sub mnuCH1Opn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCH1Opn.Click

        ' Every name in FileNames is appended with no duplicate check, so repeated opens build up
        ' entries and can list the same path more than once.
        If ofdSelectFile.ShowDialog() = DialogResult.OK Then
            Dim strFlnam As String
            For Each strFlnam In ofdSelectFile.FileNames()
                cmbListFile1.Items.Add(strFlnam)
            Next
            ' Index 0 is the oldest entry, so after a later open the selection stays on the first
            ' file. Assigning an index that is already selected raises no SelectedIndexChanged, so
            ' in that case nothing is reloaded.
            cmbListFile1.SelectedIndex = 0
        End If

    End Sub

    Private Sub mnuCH2Opn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCH2Opn.Click

        If ofdSelectFile.ShowDialog() = DialogResult.OK Then
            Dim strFlnam As String
            For Each strFlnam In ofdSelectFile.FileNames()
                cmbListFile2.Items.Add(strFlnam)
            Next
            ' This follows the channel 1 open handler exactly, filling cmbListFile2 and selecting
            ' its first entry.
            cmbListFile2.SelectedIndex = 0
        End If

    End Sub

    Private Sub mnuCH3Opn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCH3Opn.Click

        If ofdSelectFile.ShowDialog() = DialogResult.OK Then
            Dim strFlnam As String
            For Each strFlnam In ofdSelectFile.FileNames()
                cmbListFile3.Items.Add(strFlnam)
            Next
            ' This follows the channel 1 open handler exactly, filling cmbListFile3.
            cmbListFile3.SelectedIndex = 0
        End If

    End Sub

    Private Sub mnuCH4Opn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCH4Opn.Click

        If ofdSelectFile.ShowDialog() = DialogResult.OK Then
            Dim strFlnam As String
            For Each strFlnam In ofdSelectFile.FileNames()
                cmbListFile4.Items.Add(strFlnam)
            Next
            ' This follows the channel 1 open handler exactly, filling cmbListFile4.
            cmbListFile4.SelectedIndex = 0
        End If

    End Sub

    Private Sub tsbVread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbVread.Click

        Dim modlg As fclsVread
        modlg = New fclsVread
        ' ShowDialog(Me) makes this form the owner and blocks until the dialog closes. A form
        ' shown modally is hidden rather than disposed when closed, which is why Dispose is called
        ' explicitly after it returns.
        modlg.ShowDialog(Me)
        modlg.Dispose()

    End Sub

    Private Sub cmbListFile1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbListFile1.SelectedIndexChanged

        ' ich picks channel 1's slot in Data's per-channel arrays, and icol picks the sample
        ' column that is scanned for the zero point. Both end up fixed at 1.
        Dim ich As Integer = 0                                      'CHA
        Dim icol As Integer = 0                                     'CHA
        icol = 1
        ich = 1
        ' The handler returns before loading or drawing anything when the selection is not usable,
        ' so the previous data and picture stay as they were.
        If cmbListFile1.SelectedItem = "" Then Exit Sub
        ' rDat's result replaces channel 1's previous samples outright. Its first dimension is the
        ' sample row, which is the dimension the search and imax use below.
        Data.sngCH1 = rDat(cmbListFile1.SelectedItem, 0)            'read data to sngCH1
        'initialize**************************************
        objBMP = EraseCursor(objBMP, Data.PadX, Data.PadY)          'read out picturebox of waveform and assign cursor erased 
        objInfBMP = EraseInfo(objInfBMP, 10, Data.PadY)             'read out picturebox of informatioion area cursor erased
        ' The canvas is rebuilt after the load, so all checked channels are redrawn against the
        ' new channel 1 data.
        objBMP = New Bitmap(picBox.Width, picBox.Height)            'prepare instance of objBMP = picturebox
        objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)    'write frame
        Data.imin(ich) = 1                                          'set initial value
        ' The search starts at row 1, so row 0 is never a zero candidate, and imax is the last row
        ' index. For example, an array dimensioned 0 to 1000 gives imin 1 and imax 1000.
        Data.imax(ich) = Data.sngCH1.GetUpperBound(0)               'number of recorded pt. maximum value
        Dim TargetCh As Integer
        Dim offset As Integer
        Dim dd1 As Single = 0

        'Setting i0pt
        dd1 = Math.Abs(Data.sngCH1(Data.imin(ich), icol))  'find Zero and assign value to dd1
        ' Finds the sample nearest zero by absolute value in column icol over rows imin to
        ' imax. Because the test is <=, a tie goes to the later row. Example: rows 1 to 4 holding
        ' 0.3, -0.1, 0.1, 0.2 give it0 = 3.
        Data.it0(ich) = Data.imin(ich)
        ' When imax is 1 this loop never runs, and row 1 itself becomes it0.
        For offset = Data.imin(ich) + 1 To Data.imax(ich)
            'find approximating zero
            If Math.Abs(Data.sngCH1(offset, icol)) <= dd1 Then
                dd1 = Math.Abs(Data.sngCH1(offset, icol))
                Data.it0(ich) = offset
            End If
        Next offset
        ' i0pt starts at the zero row found above. sd0 is the actual sample value on that row, so
        ' the reference is the value nearest zero rather than exactly zero; in the earlier
        ' example, row 3 gives sd0 = 0.1.
        Data.i0pt(ich) = Data.it0(ich)                              'initialize i0pt
        Data.sd0(ich) = Data.sngCH1(Data.i0pt(ich), icol)           'voltage of zero reference

        If optCH1.Checked Then : TargetCh = 1 : End If
        If optCH2.Checked Then : TargetCh = 2 : End If
        If optCH3.Checked Then : TargetCh = 3 : End If
        If optCH4.Checked Then : TargetCh = 4 : End If

        If (cmbListFile1.SelectedItem <> "") And chkXmove.Checked = True And optCH1.Checked = True Then
            ' The range is set before Value so the new Value falls inside it, since TrackBar
            ' rejects a Value outside Minimum to Maximum. This only happens when channel 1 has
            ' a file, Xmove is on and channel 1 is the option-selected channel, shown or not.
            trkXMove.Minimum = Data.imin(ich)
            trkXMove.Maximum = Data.imax(ich)
            trkXMove.Value = Data.i0pt(ich)
        End If
        'display waveform***********************************************
        If chkCH1.Checked And (cmbListFile1.SelectedItem <> "") Then
            ' Channel 1's sd0 was just recomputed, but traces use sd0(TargetCh), so the new reference
            ' only applies when channel 1 is the option-selected one.
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(1)), Data.sgl0px, Data.sgl0py(1), _
                       Data.sd0(TargetCh), Data.sngCH1, Data.col(0))
        End If
        ' Channels 2 to 4 are redrawn from the samples already held in Data, so loading a channel
        ' 1 file does not reread their files.
        If chkCH2.Checked And (cmbListFile2.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(2)), Data.sgl0px, Data.sgl0py(2), _
                       Data.sd0(TargetCh), Data.sngCH2, Data.col(1))
        End If
        If chkCH3.Checked And (cmbListFile3.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(3)), Data.sgl0px, Data.sgl0py(3), _
                       Data.sd0(TargetCh), Data.sngCH3, Data.col(2))
        End If
        If chkCH4.Checked And (cmbListFile4.SelectedItem <> "") Then
            objBMP = WriteFig3(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.TimeDiv(Data.intTdiv), _
                       Data.VoltDiv(Data.intVdiv(4)), Data.sgl0px, Data.sgl0py(4), _
                       Data.sd0(TargetCh), Data.sngCH4, Data.col(3))
        End If

        'remove prototype
        If chkCH1.Checked = True Or chkCH2.Checked = True Or chkCH3.Checked = True Or chkCH4.Checked = True Then
            ' As in the checkbox handlers, this runs after all traces and before the cursors.
            objBMP = rmProto(objBMP, Data.PadX, Data.PadY)
        End If
        'display cursor and time-volt scale information
        If chkCH1.Checked = True Then
            ' Unlike the checkbox handlers, this path makes no EraseInfXV or WriteInfXV call, so
            ' it neither clears nor rewrites the X-move readout through those methods.
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(1), Data.colc(0))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 1, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(1)), Data.colc(0))
        End If
        If chkCH2.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(2), Data.colc(1))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 2, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(2)), Data.colc(1))
        End If
        If chkCH3.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(3), Data.colc(2))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 3, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(3)), Data.colc(2))
        End If
        If chkCH4.Checked = True Then
            objBMP = WriteCursor(objBMP, Data.PadX, Data.PadY, Data.s1div, Data.sgl0px, Data.sgl0py(4), Data.colc(3))
            objInfBMP = WriteInfo2(objInfBMP, 10, Data.PadY, 4, Data.strTdiv(Data.intTdiv), Data.strVDiv(Data.intVdiv(4)), Data.colc(3))
        End If
        ' objInfBMP was only erased in place, not recreated, and has just been rewritten with one
        ' scale line for each checked channel.
        picBox.Image = objBMP                                       'exchange pictrebox
        picStatus.Image = objInfBMP
    End Sub

End Class
