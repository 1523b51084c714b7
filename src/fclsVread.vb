''' <summary>
''' Lets the user read single samples off the time/voltage traces shown on the owner form FMOSCL. A
''' cursor pair is drawn on a copy of the owner's graph, while picVread shows the sample's channel,
''' row, time and voltage. Up to four remembered readings are written into the owner's status image.
''' Load works out, for each shown channel, which sample rows fall inside the graph frame (ispt to
''' iept) and starts the reading at the middle row (iipt). The trackbar, six step buttons and
''' channel option buttons then move idpt within that range, wrapping at either end, and each redraw
''' runs eightpoints, then WritePCursor on a fresh clone of objOriBMP, then WriteValue, so only one
''' cursor is on the graph at a time.
''' </summary>
Public Class fclsVread
    ''' <summary>
    ''' Highest row index of the channel being scanned in Load. Samples are taken from rows 1 to
    ''' iLnum; row 0 is never read.
    ''' </summary>
    Private iLnum As Int32
    ''' <summary>
    ''' Per-channel row indices, used at slots 1 to 4 (slot 0 unused). ispt and iept are the first
    ''' and last rows inside the frame, iipt is the middle row found at load, and idpt is the row
    ''' currently read. idpt is kept per channel, so switching channels returns to where that
    ''' channel was left.
    ''' </summary>
    Private ispt(4), iept(4), iipt(4), idpt(4) As Int32
    ''' <summary>
    ''' Data of the channel being worked on, rows from 1. Column 1 is time (x) and column 2 voltage
    ''' (y). Most handlers reassign it before use.
    ''' </summary>
    Private sdat As Single(,)
    ''' <summary>
    ''' Graph carrying the current cursor. Each redraw replaces it, and it is handed to
    ''' FMOSCL.objTranFig. It also gives eightpoints the bitmap size.
    ''' </summary>
    Private objVrBMP As System.Drawing.Bitmap
    ''' <summary>
    ''' Clean copy of the owner's graph taken at load. Every cursor is drawn on a new clone of it,
    ''' and it is handed back to the owner when the form closes through btnClose or for missing
    ''' data.
    ''' </summary>
    Private objOriBMP As System.Drawing.Bitmap
    ''' <summary>
    ''' The owner's status image itself, taken without Clone, so WriteInfMD and EraseInfMD draw
    ''' straight onto that image.
    ''' </summary>
    Private oInfBMP As System.Drawing.Bitmap


    '読み取りポイントの最大最小
    Private Sub fclsVread_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Two separate clones are needed: objVrBMP gets cursor drawings, while objOriBMP must stay
        ' untouched as the base for later redraws.
        objVrBMP = CType(CType(Me.Owner, FMOSCL).picBox.Image.Clone, System.Drawing.Bitmap)
        objOriBMP = CType(CType(Me.Owner, FMOSCL).picBox.Image.Clone, System.Drawing.Bitmap)
        oInfBMP = CType(CType(Me.Owner, FMOSCL).picStatus.Image, System.Drawing.Bitmap)

        ' j = 1 selects the time column of the data; j - 1 = 0 selects the row dimension for
        ' GetUpperBound.
        Dim i, ich, j As Int32
        j = 1
        'どのCHを表示しているか
        ich = 0
        ' These four tests are not exclusive, so ich ends as the highest-numbered shown channel;
        ' here it only decides whether any channel is shown at all. A channel counts as shown when
        ' its check box is ticked and its file list's selected item is not empty.
        If CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        ' When no channel is shown, the form closes straight away and no trackbar range is ever
        ' set.
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
        Else
            ' Each pass fills slot ich of ispt, iipt, iept and idpt from that channel's own samples
            ' when it is shown; a channel not shown keeps the array of the last one picked.
            For ich = 1 To 4
                If ich = 1 And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
                    sdat = sngCH1
                End If
                If ich = 2 And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
                    sdat = sngCH2
                End If
                If ich = 3 And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
                    sdat = sngCH3
                End If
                If ich = 4 And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
                    sdat = sngCH4
                End If
                ' Rows are counted from the first dimension. Because j is 1, j - 1 picks dimension
                ' 0.
                iLnum = sdat.GetUpperBound(j - 1)    'データの個数を求める

                'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
                Dim s8p(8) As Single
                ' s8p gives frame positions in pixels relative to the zero point. Index 3 is the
                ' left edge, 4 the right edge and 7 the horizontal centre; these are compared
                ' below with the pixel x of the data.
                s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
                Dim f2dat(,) As Single
                ' Column 1 is time, so f2dat(1, 1) and f2dat(1, 2) are the channel's earliest and
                ' latest time.
                f2dat = aryminmax(sdat)   '各データの最大最小を求める
                '各点の座標を求める
                Dim TargetCh As Int32
                ' The time offset sd0 is indexed by the owner's optCH buttons, not by ich. If none
                ' is checked, TargetCh stays 0 and sd0(0) is used.
                If CType(Owner, FMOSCL).optCH1.Checked = True Then
                    TargetCh = 1
                End If
                If CType(Owner, FMOSCL).optCH2.Checked = True Then
                    TargetCh = 2
                End If
                If CType(Owner, FMOSCL).optCH3.Checked = True Then
                    TargetCh = 3
                End If
                If CType(Owner, FMOSCL).optCH4.Checked = True Then
                    TargetCh = 4
                End If

                Dim dattmn, dattmx As Single
                ' f2dat(j, 1) is the column minimum, so dattmn is the x pixel of the earliest time
                ' and dattmx that of the latest, both measured from the zero point. Example: time
                ' 0.004 s, sd0 0, TimeDiv 0.001 s and s1div 50 give 200 px.
                dattmn = (f2dat(j, 1) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
                dattmx = (f2dat(j, 2) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div

                Dim dattmm, dattmd, dattmp As Single   'x座標
                '範囲外のデータの際は終了
                If dattmx < s8p(3) Or dattmn > s8p(4) Then
                    MsgBox("0点またはスケールを変更してください", MsgBoxStyle.Exclamation)
                    Close()
                    Exit Sub
                Else
                    ' Three cases pick the visible start dattmd and end dattmp. In the first, the
                    ' trace ends at or left of the centre s8p(7), so only the start can need
                    ' clipping to the left edge. In the second, the trace crosses the centre and
                    ' both ends may be clipped. In the third, the trace starts at or right of the
                    ' centre, so only the end can need clipping to the right edge. Example: left
                    ' -100, centre 150, right 400 and a trace from -200 to 300 fall in the second
                    ' case, giving dattmd -100, dattmp 300 and dattmm 100.
                    If dattmx >= s8p(3) And dattmx <= s8p(7) Then  '上下端が枠内
                        If dattmn >= s8p(3) Then
                            dattmd = dattmn
                            dattmp = dattmx
                        Else
                            dattmd = s8p(3)
                            dattmp = dattmx
                        End If
                    End If
                    If dattmn < s8p(7) And dattmx > s8p(7) Then  '上端が枠外
                        If dattmn >= s8p(3) Then
                            dattmd = dattmn
                        Else
                            dattmd = s8p(3)
                        End If
                        If dattmx <= s8p(4) Then
                            dattmp = dattmx
                        Else
                            dattmp = s8p(4)
                        End If
                    End If
                    ' The range check above guarantees dattmn is not past the right edge here, so
                    ' dattmn can be used unclipped as the start.
                    If dattmn >= s8p(7) Then                    'すべて枠外
                        If dattmx <= s8p(4) Then
                            dattmd = dattmn
                            dattmp = dattmx
                        Else
                            dattmd = dattmn
                            dattmp = s8p(4)
                        End If
                    End If
                    ' Midpoint of the visible part; the reading starts at the first row that
                    ' reaches it.
                    dattmm = (dattmd + dattmp) / 2
                End If

                ' Each flag freezes its index at the first row whose pixel x reaches its
                ' threshold. Example: rows at x 90, 100, 110 with dattmd 100 give ispt 2. This
                ' gives the visible range only when time rises with row number.
                Dim bolBreak1, bolBreak2, bolBreak3 As Boolean
                bolBreak1 = False
                bolBreak2 = False
                bolBreak3 = False
                ' The pixel x of each row uses the same formula as dattmn, so rows and thresholds
                ' are compared in the same coordinates.
                For i = 1 To iLnum
                    If (((sdat(i, j)) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div) >= dattmd And bolBreak1 = False Then
                        ispt(ich) = i
                        bolBreak1 = True
                    End If
                    If (((sdat(i, j)) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div) >= dattmm And bolBreak2 = False Then
                        iipt(ich) = i
                        bolBreak2 = True
                    End If
                    If (((sdat(i, j)) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div) >= dattmp And bolBreak3 = False Then
                        iept(ich) = i
                        bolBreak3 = True
                    End If
                Next
                ' If no row reaches dattmp, because the end was not clipped and float rounding
                ' left the last sample just short, the last row becomes the end. This relies on
                ' iept still holding its initial 0.
                If iept(ich) = 0 Then   'まだなければ
                    iept(ich) = iLnum
                End If

                ' Minimum and Maximum come before Value because TrackBar rejects a Value outside
                ' its range. Later loop passes overwrite the trackbar again; the option-button
                ' handlers reset it for the selected channel.
                trkDposit.Minimum = ispt(ich)
                trkDposit.Maximum = iept(ich)
                trkDposit.Value = iipt(ich)
                ' The reading point starts at the middle of the visible rows; the buttons and the
                ' trackbar move it from here.
                idpt(ich) = iipt(ich)
            Next ich
        End If

        ' These run from channel 4 down to 1, so the lowest-numbered shown channel is checked last
        ' and ends up selected. Setting Checked raises that button's CheckedChanged when its state
        ' changes, and that handler draws the first cursor and value panel.
        If CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
            optCH4V.Checked = True
        End If

        If CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
            optCH3V.Checked = True
        End If

        If CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
            optCH2V.Checked = True
        End If

        If CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
            optCH1V.Checked = True
        End If

    End Sub

    'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
    Public Function eightpoints(ByVal objBMPF As System.Drawing.Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal sScl As Single, ByVal xpc As Single, ByVal ypc As Single) As Single()
        ' Index 0 of sgEight is never set; callers use indices 1 to 8 only.
        Dim sgEight(8), sngX, sngY As Single
        sngX = objBMPF.Width
        sngY = objBMPF.Height

        Dim sngGW, sngGH As Single 'グラフォームの大きさ
        ' Frame size is the bitmap less the padding on both sides. Example: a 640×480 bitmap with
        ' PadX 20 and PadY 40 gives 600×400.
        sngGW = sngX - sPadX * 2
        sngGH = sngY - sPadY * 2
        '欠落している1箇所を算出
        sgEight(1) = xpc * sScl / 10
        sgEight(2) = ypc * sScl / 10
        '各頂点の座標をシングル変数の配列にセット
        sgEight(3) = -sgEight(1)                 '左
        sgEight(4) = sngGW - sgEight(1)          '右
        sgEight(5) = sngGH / 2 - sgEight(2)  '上
        sgEight(6) = -sngGH / 2 - sgEight(2) '下
        '中心
        sgEight(7) = sngGW / 2 - sgEight(1)
        sgEight(8) = -sgEight(2)
        eightpoints = sgEight
    End Function

    '各データ最大最小を算出する関数
    Public Function aryminmax(ByVal data(,) As Single) As Single(,)
        ' nx is the highest row and ny the highest column; index 0 in both dimensions is skipped.
        Dim nx, ny As Integer
        nx = data.GetUpperBound(0)
        ny = data.GetUpperBound(1)
        ' One result row per data column: column 1 holds the minimum and column 2 the maximum. Row
        ' 0 and column 0 are left at zero.
        Dim val(ny, 2) As Single
        Dim i, j As Integer
        Dim tmps, tmpl As Single
        ' Each column starts from its row-1 value. The >= and <= tests let equal values pass
        ' without changing the result. Example: column values 3, 1, 2 give minimum 1 and maximum
        ' 3.
        For i = 1 To ny
            tmps = data(1, i)
            tmpl = data(1, i)
            For j = 1 To nx
                If data(j, i) >= tmpl Then
                    tmpl = data(j, i)
                End If
                If data(j, i) <= tmps Then
                    tmps = data(j, i)
                End If
            Next
            val(i, 1) = tmps
            val(i, 2) = tmpl
        Next
        aryminmax = val
    End Function

    'bitmap型の読み取りポインター用を作成する
    Public Function WriteValue(ByVal objBMPF As System.Drawing.Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal iCH As Int32, ByVal idno As Int32, ByVal stime As Single, ByVal sngV As Single, ByVal imn As Integer, ByVal col As Color) As System.Drawing.Bitmap
        ' Draws the reading onto the given bitmap and returns that same object. Callers pass a new
        ' blank bitmap the size of picVread, with padding 10 and 5.
        Dim objTmp As Drawing.Graphics
        Dim sngX, sngY As Single
        objTmp = Drawing.Graphics.FromImage(objBMPF)
        sngX = objBMPF.Width
        sngY = objBMPF.Height
        Dim sngGW, sngGH As Single 'グラフォームの大きさ
        sngGW = sngX - sPadX * 2
        sngGH = sngY - sPadY * 2
        '---現在の座標系を変換
        objTmp.TranslateTransform(sPadX - 1, sPadY - 1)
        objTmp.ScaleTransform(1, 1) '大きさ1/1
        Dim objFont As Drawing.Font
        Dim objBrush As SolidBrush
        objFont = New Drawing.Font("Arial", 10)
        objBrush = New SolidBrush(col)
        ' Four lines, 15 px apart starting 5 px down, in the channel colour: channel, row number,
        ' time from column 1 and voltage from column 2.
        objTmp.DrawString("CH" & iCH, objFont, objBrush, 10, 5)
        objTmp.DrawString("Data No. " & idno, objFont, objBrush, 10, 20)
        objTmp.DrawString("Time: " & stime & "s", objFont, objBrush, 10, 35)
        objTmp.DrawString("Volt: " & sngV & "V", objFont, objBrush, 10, 50)

        'メモリアルの文字を白く書く
        Dim objBrushW As SolidBrush
        objBrushW = New SolidBrush(Color.White)
        Dim i As Int32
        ' One white label M1, M2 and so on per stored memory record, stacked at x 140. If imn is
        ' 0, none are drawn.
        For i = 1 To imn
            objTmp.DrawString("M" & i, objFont, objBrushW, 140, 5 + 15 * (i - 1))
        Next

        ' The drawing objects are released here, but the bitmap is not, because it is returned to
        ' the caller.
        objTmp.Dispose()
        objBrush.Dispose()
        objBrushW.Dispose()
        objFont.Dispose()
        WriteValue = objBMPF
    End Function

    '読み取りポイント上の線
    Public Function WritePCursor(ByVal objBMPF As System.Drawing.Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal sScl As Single, ByVal xpc As Single, ByVal ypc As Single, ByVal s8p() As Single, ByVal sT As Single, ByVal sV As Single) As System.Drawing.Bitmap
        Dim objTmp As Drawing.Graphics
        objTmp = Drawing.Graphics.FromImage(objBMPF)
        Dim sngX, sngY As Single
        sngX = objBMPF.Width
        sngY = objBMPF.Height
        Dim sngGW, sngGH As Single 'グラフォームの大きさ
        sngGW = sngX - sPadX * 2
        sngGH = sngY - sPadY * 2

        '---現在の座標系を変換
        objTmp.TranslateTransform(sPadX - 1, sngY / 2 - 1)
        objTmp.ScaleTransform(1, -1)

        '読み取りポイントを書く---------------------------------------
        Const alpha As Int32 = 150
        ' The cyan pen has alpha 150 of 255, so the trace under the cursor stays visible.
        Dim pen1 As New Pen(Color.FromArgb(alpha, 0, 255, 255), 1.5)
        If sV >= s8p(6) And sV <= s8p(5) Then  '判定はs8pで

            objTmp.DrawLine(pen1, 0, sV + s8p(2), sngGW, sV + s8p(2))
        End If
        ' The vertical line is always drawn across the full frame height at sT + s8p(1), the
        ' time's distance from the left edge; sT gets no range test.
        objTmp.DrawLine(pen1, sT + s8p(1), sngGH / 2, sT + s8p(1), -sngGH / 2)

        objTmp.Dispose()
        pen1.Dispose()
        WritePCursor = objBMPF
    End Function

    'メモリカーソルの情報の1レコードを書く
    Public Function WriteInfMD(ByVal objBMPF As System.Drawing.Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal iCnt As Int32, ByVal smdat(,) As Single, ByVal col() As Color) As System.Drawing.Bitmap
        ' Draws memory record iCnt from smdat. Column 1 is the channel, 2 the row number, 3 the
        ' time and 4 the voltage, as btnMem stores them.
        Dim objTmp As Drawing.Graphics
        objTmp = Drawing.Graphics.FromImage(objBMPF)
        Dim sngX, sngY As Single
        sngX = objBMPF.Width
        sngY = objBMPF.Height
        Dim sngGW, sngGH As Single 'グラフォームの大きさ
        sngGW = sngX - sPadX * 2
        sngGH = sngY - sPadY * 2

        '---座標系を変換
        objTmp.TranslateTransform(sPadX - 1, sPadY - 1)
        objTmp.ScaleTransform(1, 1) '大きさ1/1
        ' The first shift moves the origin to the frame's vertical middle. The second adds one
        ' eighth of the frame height per earlier record, so records 1 to 4 fill the lower half in
        ' quarter bands. Example: with GH 400, record 3 starts 200 + 100 = 300 px below the padded
        ' corner.
        objTmp.TranslateTransform(0, sngGH / 2)                  '下に変換する
        objTmp.TranslateTransform(0, sngGH / 2 / 4 * (iCnt - 1))  'iCnt-1個のレコード分だけ下に
        Dim objFont As Drawing.Font
        Dim objBrush As SolidBrush
        objFont = New Drawing.Font("Arial", 8)
        ' The colour is picked by channel number less one, so channel 1 uses col(0). The stored
        ' channel is a Single and is converted to the index.
        objBrush = New SolidBrush(col(smdat(iCnt, 1) - 1))
        objTmp.DrawString("CH" & CInt(smdat(iCnt, 1)) & "  No." & CInt(smdat(iCnt, 2)), objFont, objBrush, 0, 2)
        objTmp.DrawString("t=" & smdat(iCnt, 3) & "s", objFont, objBrush, 0, 17)
        objTmp.DrawString("V=" & smdat(iCnt, 4) & "V", objFont, objBrush, 0, 32)

        objBrush.Dispose()
        objFont.Dispose()
        objTmp.Dispose()

        WriteInfMD = objBMPF
    End Function

    '情報エリアを消去する
    Public Function EraseInfMD(ByVal objBMPF As System.Drawing.Bitmap, ByVal sPadX As Single, ByVal sPadY As Single) As System.Drawing.Bitmap
        Dim objTmp As Drawing.Graphics
        objTmp = Drawing.Graphics.FromImage(objBMPF)
        Dim sngX, sngY As Single
        sngX = objBMPF.Width
        sngY = objBMPF.Height
        Dim sngGW, sngGH As Single 'グラフォームの大きさ
        sngGW = sngX - sPadX * 2
        sngGH = sngY - sPadY * 2

        '---座標系を変換
        objTmp.TranslateTransform(sPadX - 1, sPadY - 1)
        objTmp.ScaleTransform(1, 1) '大きさ1/1
        '以上元の座標系と同じ
        Dim ptnColor As Drawing.Brush
        ptnColor = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
        '４つの頂点
        Dim p1() As Point = {New Point(0, sngGH / 2), New Point(sngGW + 10, sngGH / 2), New Point(sngGW + 10, sngGH), New Point(0, sngGH)}
        objTmp.FillPolygon(ptnColor, p1)
        objTmp.Dispose()
        ptnColor.Dispose()
        EraseInfMD = objBMPF
    End Function

    ''' <summary>
    ''' Runs when the user moves the trackbar. The channel comes from this form's option buttons,
    ''' and if several tests pass, the highest number wins. The trackbar value is stored as that
    ''' channel's idpt and the graph and value panel are redrawn.
    ''' </summary>
    Private Sub trkDposit_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkDposit.Scroll
        'どのCHを表示しているか
        Dim ich As Int32
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        ' The range is reset from the channel's stored bounds before the value is read, so idpt
        ' stays between ispt and iept.
        trkDposit.Minimum = ispt(ich)
        trkDposit.Maximum = iept(ich)
        Dim j As Int32
        j = 1
        idpt(ich) = trkDposit.Value

        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        ' s8p is taken from objVrBMP before it is replaced. Each replacement is a clone of
        ' objOriBMP, so the size does not change.
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        Dim sngYdat, sngXdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Pixel offsets from the zero point. y is column-2 voltage divided by
        ' VoltDiv(intVdiv(ich)) and multiplied by s1div. Example: 0.5 V, VoltDiv 0.1 and s1div 50
        ' give 250 px. x uses the time offset chosen by the owner's optCH buttons.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        ' The cursor is drawn on a new clone of objOriBMP, so the previous cursor disappears. The
        ' result becomes objVrBMP and the owner's objTranFig.
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If


        '連続してスクロールでデータ数を表示する
        Dim objVr As System.Drawing.Bitmap
        ' The value panel is rebuilt on a blank bitmap on every scroll, including the M labels for
        ' the imCnts stored records.
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)
        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '---FMOSCLのobjTranFigを元に戻す---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objOriBMP           'でないと，Closeした後も，左のピクチャボックスに表示が残ってしまう
        End If
        Me.Close()
    End Sub

    Private Sub optCH1V_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCH1V.CheckedChanged
        Dim ich, j, TargetCh As Int32
        ' Also raised on unchecking; the Checked test keeps only the newly selected button
        ' drawing. Redraws at the channel's saved idpt and sets the trackbar to its bounds.
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ' The time offset index comes from the owner's optCH buttons, as in Load. If none is
            ' checked, it stays 0.
            If CType(Owner, FMOSCL).optCH1.Checked = True Then
                TargetCh = 1
            End If
            If CType(Owner, FMOSCL).optCH2.Checked = True Then
                TargetCh = 2
            End If
            If CType(Owner, FMOSCL).optCH3.Checked = True Then
                TargetCh = 3
            End If
            If CType(Owner, FMOSCL).optCH4.Checked = True Then
                TargetCh = 4
            End If
            ich = 1
            j = 1
            trkDposit.Minimum = ispt(ich)
            trkDposit.Maximum = iept(ich)
            ' Restores this channel's range and its saved reading row, so switching channels
            ' returns to that channel's last point.
            trkDposit.Value = idpt(ich)
            Dim sngYdat, sngXdat As Single
            sngYdat = 0
            sngXdat = 0
            ' Reads sngCH1 directly and leaves sdat unchanged. Every other handler that uses sdat
            ' picks its channel and sets sdat first.
            sngYdat = sngCH1(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
            sngXdat = (sngCH1(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
            '読み取りポイントを表示
            Dim objVr As System.Drawing.Bitmap
            objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)
            Dim s8p(8) As Single
            s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
            ' The cursor goes on a fresh clone of objOriBMP, the same way as in trkDposit_Scroll.
            objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
            '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objVrBMP
            End If

            ' The value panel is drawn in colour colc(0) for channel 1, with the stored memory
            ' labels.
            objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sngCH1(idpt(ich), 1), sngCH1(idpt(ich), 2), imCnts, colc(ich - 1))
            picVread.Image = objVr
        End If
    End Sub

    ''' <summary>
    ''' Does the same as optCH1V_CheckedChanged for channel 2, reading sngCH2. Only the button being
    ''' checked passes the test, so unchecking draws nothing.
    ''' </summary>
    Private Sub optCH2V_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCH2V.CheckedChanged
        Dim ich, j, TargetCh As Int32
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            If CType(Owner, FMOSCL).optCH1.Checked = True Then
                TargetCh = 1
            End If
            If CType(Owner, FMOSCL).optCH2.Checked = True Then
                TargetCh = 2
            End If
            If CType(Owner, FMOSCL).optCH3.Checked = True Then
                TargetCh = 3
            End If
            If CType(Owner, FMOSCL).optCH4.Checked = True Then
                TargetCh = 4
            End If
            ich = 2
            j = 1
            trkDposit.Minimum = ispt(ich)
            trkDposit.Maximum = iept(ich)
            trkDposit.Value = idpt(ich)
            Dim sngYdat, sngXdat As Single
            sngYdat = 0
            sngXdat = 0
            ' Pixel offsets from the zero point for channel 2's saved row, computed the same way
            ' as for channel 1.
            sngYdat = sngCH2(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
            sngXdat = (sngCH2(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
            '読み取りポイントを表示
            Dim objVr As System.Drawing.Bitmap
            objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)
            Dim s8p(8) As Single
            s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
            objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
            '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objVrBMP
            End If

            objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sngCH2(idpt(ich), 1), sngCH2(idpt(ich), 2), imCnts, colc(ich - 1))
            picVread.Image = objVr
        End If
    End Sub

    ''' <summary>
    ''' Does the same as optCH1V_CheckedChanged for channel 3, reading sngCH3 and using colour
    ''' colc(2).
    ''' </summary>
    Private Sub optCH3V_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCH3V.CheckedChanged
        Dim ich, j, TargetCh As Int32
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            If CType(Owner, FMOSCL).optCH1.Checked = True Then
                TargetCh = 1
            End If
            If CType(Owner, FMOSCL).optCH2.Checked = True Then
                TargetCh = 2
            End If
            If CType(Owner, FMOSCL).optCH3.Checked = True Then
                TargetCh = 3
            End If
            If CType(Owner, FMOSCL).optCH4.Checked = True Then
                TargetCh = 4
            End If
            ich = 3
            j = 1
            trkDposit.Minimum = ispt(ich)
            trkDposit.Maximum = iept(ich)
            trkDposit.Value = idpt(ich)
            Dim sngYdat, sngXdat As Single
            sngYdat = 0
            sngXdat = 0
            ' Pixel offsets from the zero point for channel 3's saved row.
            sngYdat = sngCH3(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
            sngXdat = (sngCH3(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
            '読み取りポイントを表示
            Dim objVr As System.Drawing.Bitmap
            objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)
            Dim s8p(8) As Single
            s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
            objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
            '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objVrBMP
            End If

            objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sngCH3(idpt(ich), 1), sngCH3(idpt(ich), 2), imCnts, colc(ich - 1))
            picVread.Image = objVr
        End If
    End Sub

    ''' <summary>
    ''' Does the same as optCH1V_CheckedChanged for channel 4, reading sngCH4 and using colour
    ''' colc(3).
    ''' </summary>
    Private Sub optCH4V_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCH4V.CheckedChanged
        Dim ich, j, TargetCh As Int32
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            If CType(Owner, FMOSCL).optCH1.Checked = True Then
                TargetCh = 1
            End If
            If CType(Owner, FMOSCL).optCH2.Checked = True Then
                TargetCh = 2
            End If
            If CType(Owner, FMOSCL).optCH3.Checked = True Then
                TargetCh = 3
            End If
            If CType(Owner, FMOSCL).optCH4.Checked = True Then
                TargetCh = 4
            End If
            ich = 4
            j = 1
            trkDposit.Minimum = ispt(ich)
            trkDposit.Maximum = iept(ich)
            trkDposit.Value = idpt(ich)
            Dim sngYdat, sngXdat As Single
            sngYdat = 0
            sngXdat = 0
            ' Pixel offsets from the zero point for channel 4's saved row.
            sngYdat = sngCH4(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
            sngXdat = (sngCH4(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
            '読み取りポイントを表示
            Dim objVr As System.Drawing.Bitmap
            objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)
            Dim s8p(8) As Single
            s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
            objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
            '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objVrBMP
            End If

            objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sngCH4(idpt(ich), 1), sngCH4(idpt(ich), 2), imCnts, colc(ich - 1))
            picVread.Image = objVr
        End If
    End Sub

    ''' <summary>
    ''' Moves the reading point one row forward in the selected channel and wraps from the last
    ''' visible row back to the first.
    ''' </summary>
    Private Sub btnp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnp.Click
        'どのCHを表示しているか
        Dim ich As Int32
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        Dim j As Int32
        j = 1    'x軸のデータの列番号を指定
        ' Example with ispt 10 and iept 50: idpt 49 becomes 50. idpt 50 becomes (1 - 0) Mod 40 +
        ' 10 - 1 = 10.
        If iept(ich) - idpt(ich) >= 1 Then
            idpt(ich) = idpt(ich) + 1
        Else
            idpt(ich) = (1 - (iept(ich) - idpt(ich))) Mod (iept(ich) - ispt(ich)) + ispt(ich) - 1
        End If
        trkDposit.Value = idpt(ich)  'でないとイベントが起こらない
        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        'y座標
        Dim sngXdat, sngYdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Same pixel conversion as in trkDposit_Scroll, for the row just stepped to.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        ' Redraws the cursor on a clean copy so only the new position is shown.
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)

        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    ''' <summary>
    ''' Moves the reading point ten rows forward. Any overrun past iept is counted on from ispt.
    ''' </summary>
    Private Sub btnpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnpp.Click
        'どのCHを表示しているか

        Dim i, ich As Int32
        i = 10
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        Dim j As Int32
        j = 1    'x軸のデータの列番号を指定
        ' Example with ispt 10 and iept 50: idpt 30 becomes 40. idpt 45 has only 5 rows of room,
        ' so it becomes (10 - 5) Mod 40 + 10 = 15.
        If iept(ich) - idpt(ich) >= i Then
            idpt(ich) = idpt(ich) + i
        Else
            idpt(ich) = (i - (iept(ich) - idpt(ich))) Mod (iept(ich) - ispt(ich)) + ispt(ich)
        End If
        trkDposit.Value = idpt(ich)  'でないとイベントが起こらない
        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        'y座標
        Dim sngXdat, sngYdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Same pixel conversion as in trkDposit_Scroll, for the new row.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)

        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    ''' <summary>
    ''' Moves the reading point a hundred rows forward. The Mod keeps the result inside the range
    ''' even when the step is longer than the range.
    ''' </summary>
    Private Sub btnppp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnppp.Click
        'どのCHを表示しているか

        Dim i, ich As Int32
        i = 100
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        Dim j As Int32
        j = 1    'x軸のデータの列番号を指定
        ' Example with ispt 10 and iept 50: idpt 30 has 20 rows of room, so it becomes (100 - 20)
        ' Mod 40 + 10 = 10.
        If iept(ich) - idpt(ich) >= i Then
            idpt(ich) = idpt(ich) + i
        Else
            idpt(ich) = (i - (iept(ich) - idpt(ich))) Mod (iept(ich) - ispt(ich)) + ispt(ich)
        End If
        trkDposit.Value = idpt(ich)  'でないとイベントが起こらない
        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        'y座標
        Dim sngXdat, sngYdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Same pixel conversion as in trkDposit_Scroll, for the new row.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)

        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    ''' <summary>
    ''' Moves the reading point one row back and wraps from the first visible row to the last.
    ''' </summary>
    Private Sub btnm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnm.Click
        'どのCHを表示しているか

        Dim i, ich As Int32
        i = -1
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        Dim j As Int32
        j = 1    'x軸のデータの列番号を指定
        '1前にするが、一個前になる時は最後のデータの後に接続する
        If ispt(ich) - idpt(ich) <= i Then  'でない時は他の時と同じ
            idpt(ich) = idpt(ich) + i
        Else
            idpt(ich) = (i - (ispt(ich) - idpt(ich))) Mod (iept(ich) - ispt(ich)) + iept(ich) + 1
        End If
        trkDposit.Value = idpt(ich)  'でないとイベントが起こらない
        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        'y座標
        Dim sngXdat, sngYdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Same pixel conversion as in trkDposit_Scroll, for the new row.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)

        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    ''' <summary>
    ''' Moves the reading point ten rows back. Any shortfall below ispt is counted back from iept.
    ''' </summary>
    Private Sub btnmm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmm.Click
        'どのCHを表示しているか

        Dim i, ich As Int32
        i = -10
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        Dim j As Int32
        j = 1    'x軸のデータの列番号を指定
        '1前にするが、一個前になる時は最後のデータの後に接続する
        If ispt(ich) - idpt(ich) <= i Then  'でない時は他の時と同じ
            idpt(ich) = idpt(ich) + i
        Else
            idpt(ich) = (i - (ispt(ich) - idpt(ich))) Mod (iept(ich) - ispt(ich)) + iept(ich)
        End If
        trkDposit.Value = idpt(ich)  'でないとイベントが起こらない
        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        'y座標
        Dim sngXdat, sngYdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Same pixel conversion as in trkDposit_Scroll, for the new row.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)

        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    ''' <summary>
    ''' Moves the reading point a hundred rows back, wrapping through iept as btnmm does.
    ''' </summary>
    Private Sub btnmmm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnmmm.Click
        'どのCHを表示しているか

        Dim i, ich As Int32
        i = -100
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        Dim j As Int32
        j = 1    'x軸のデータの列番号を指定
        '1前にするが、一個前になる時は最後のデータの後に接続する
        If ispt(ich) - idpt(ich) <= i Then  'でない時は他の時と同じ
            idpt(ich) = idpt(ich) + i
        Else
            idpt(ich) = (i - (ispt(ich) - idpt(ich))) Mod (iept(ich) - ispt(ich)) + iept(ich)
        End If
        trkDposit.Value = idpt(ich)  'でないとイベントが起こらない
        'グラフの枠で囲まれた領域の座標を得る（8点の座標が返ってくる）
        Dim s8p(8) As Single
        s8p = eightpoints(objVrBMP, PadX, PadY, s1div, sgl0px, sgl0py(ich))
        'y座標
        Dim sngXdat, sngYdat As Single
        Dim TargetCh As Int32
        If CType(Owner, FMOSCL).optCH1.Checked = True Then
            TargetCh = 1
        End If
        If CType(Owner, FMOSCL).optCH2.Checked = True Then
            TargetCh = 2
        End If
        If CType(Owner, FMOSCL).optCH3.Checked = True Then
            TargetCh = 3
        End If
        If CType(Owner, FMOSCL).optCH4.Checked = True Then
            TargetCh = 4
        End If
        ' Same pixel conversion as in trkDposit_Scroll, for the new row.
        sngYdat = sdat(idpt(ich), j + 1) / VoltDiv(intVdiv(ich)) * s1div
        sngXdat = (sdat(idpt(ich), j) - sd0(TargetCh)) / TimeDiv(intTdiv) * s1div
        objVrBMP = WritePCursor(CType(objOriBMP.Clone, System.Drawing.Bitmap), PadX, PadY, s1div, sgl0px, sgl0py(ich), s8p, sngXdat, sngYdat)
        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            FMOSCL.objTranFig = objVrBMP
        End If
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)

        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))
        picVread.Image = objVr
    End Sub

    ''' <summary>
    ''' Stores the current reading as a memory record, adds it to the owner's status image, and
    ''' refreshes the value panel with its M labels.
    ''' </summary>
    Private Sub btnMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMem.Click
        ' The count cycles 1, 2, 3, 4, 0 because the lower band holds four records. Example: from
        ' 4, (4 + 1) Mod 5 gives 0, and that press clears the band instead of drawing.
        imCnts = imCnts + 1
        imCnts = imCnts Mod 5
        'どのCHを表示しているか
        Dim ich As Int32
        ich = 0
        If optCH1V.Checked = True And CType(Owner, FMOSCL).chkCH1.Checked = True And CType(Owner, FMOSCL).cmbListFile1.SelectedItem <> "" Then
            ich = 1
            sdat = sngCH1
        End If
        If optCH2V.Checked = True And CType(Owner, FMOSCL).chkCH2.Checked = True And CType(Owner, FMOSCL).cmbListFile2.SelectedItem <> "" Then
            ich = 2
            sdat = sngCH2
        End If
        If optCH3V.Checked = True And CType(Owner, FMOSCL).chkCH3.Checked = True And CType(Owner, FMOSCL).cmbListFile3.SelectedItem <> "" Then
            ich = 3
            sdat = sngCH3
        End If
        If optCH4V.Checked = True And CType(Owner, FMOSCL).chkCH4.Checked = True And CType(Owner, FMOSCL).cmbListFile4.SelectedItem <> "" Then
            ich = 4
            sdat = sngCH4
        End If
        If ich = 0 Then
            MsgBox("データを読み込み，グラフを表示してください", MsgBoxStyle.Exclamation)
            'FMOSCLのobjTranFigを元に戻す（左のピクチャボックスに変換後のグラフを表示するため）
            If Not FMOSCL Is Nothing Then
                FMOSCL.objTranFig = objOriBMP
            End If
            Close()
            Exit Sub
        End If

        '記録を残す変数にCH番号，データ番号，時間，電圧の順に入れる
        sdm(imCnts, 1) = ich
        sdm(imCnts, 2) = idpt(ich)
        sdm(imCnts, 3) = sdat(idpt(ich), 1)
        sdm(imCnts, 4) = sdat(idpt(ich), 2)

        '連続してスクロールでデータ数を表示する
        Dim objVr As System.Drawing.Bitmap
        objVr = New System.Drawing.Bitmap(picVread.Width, picVread.Height)
        ' The number of M labels equals the new imCnts, so the panel shows how many records are
        ' stored.
        objVr = WriteValue(objVr, 10, 5, ich, idpt(ich), sdat(idpt(ich), 1), sdat(idpt(ich), 2), imCnts, colc(ich - 1))

        '情報の記入
        If imCnts <> 0 Then
            oInfBMP = WriteInfMD(oInfBMP, 10, PadY, imCnts, sdm, colc)
        Else
            oInfBMP = EraseInfMD(oInfBMP, 10, PadY)
        End If

        '---FMOSCLのobjTranFigをこの値読取り用のグラフに変更する---
        If Not FMOSCL Is Nothing Then
            ' Hands the updated status image to the owner as objTranSts; oInfBMP is already the
            ' owner's picStatus image itself.
            FMOSCL.objTranSts = oInfBMP
        End If

        ' The value panel is shown last, after the status image has been updated.
        picVread.Image = objVr
    End Sub
End Class
