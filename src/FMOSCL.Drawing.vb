' Draws an oscilloscope-style display onto bitmaps shown in two picture boxes: a graticule,
' channel traces read from space-separated text files, cursor markers and per-channel text panels.
' The grid routines share one coordinate convention: the origin moves to the left padding edge at
' mid-height and Y is flipped so positive values plot upward, while the info routines use an
' unflipped origin at the top-left padding corner. Each routine draws through a temporary
' Graphics, disposes its pens, brushes and fonts, and returns the same bitmap it was given, so
' calls can be chained. The Load handler fills shared Data fields (padding, tick length, pixels
' per division) that callers pass back into these functions so every layer lines up.
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exposes the main display image as an untyped Object; the setter relies on implicit
    ''' conversion, so the value assigned must be an Image.
    ''' </summary>
    Public Property objTranFig() As Object
        Get
            Return picBox.Image
        End Get
        Set(ByVal value As Object)
            picBox.Image = value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as objTranFig, but for the status picture box image.
    ''' </summary>
    Public Property objTranSts() As Object
        Get
            Return picStatus.Image
        End Get
        Set(ByVal value As Object)
            picStatus.Image = value
        End Set
    End Property
    Private Sub FMOSCL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbListFile1.AllowDrop = True
        cmbListFile2.AllowDrop = True
        cmbListFile3.AllowDrop = True
        cmbListFile4.AllowDrop = True
        ' Raises the sliders and labels in z-order so they are drawn above other controls sharing
        ' the same area.
        trkTime.BringToFront()
        trkVolt.BringToFront()
        Label1.BringToFront()
        Label2.BringToFront()
        lblTDiv.BringToFront()

        ' The time slider runs 0 to 36 and starts at 18; the volt slider runs 0 to 11 and starts
        ' at 6. These indices are looked up in Data.strTdiv and Data.strVDiv, so those tables need
        ' an entry for each index.
        trkTime.Minimum = 0
        trkTime.Maximum = 36

        trkVolt.Minimum = 0
        trkVolt.Maximum = 11

        trkTime.Value = 18
        trkVolt.Value = 6

        Data.intTdiv = trkTime.Value
        lblTDiv.Text = Data.strTdiv(trkTime.Value)
        lblVdiv.Text = Data.strVDiv(trkVolt.Value)
        ' 20-pixel padding on every side, 2-pixel minor ticks and 50 pixels per major division;
        ' the later drawing calls must receive these same values or layers will not line up.
        Data.PadX = 20
        Data.PadY = 20
        Data.sXsubsl = 2
        Data.sYsubsl = 2
        Data.s1div = 50

        trk0px.Minimum = 0
        ' The offset sliders count tenth-division steps of s1div/10 = 5 pixels. For example, a
        ' 620-pixel-wide box gives (620-40-1)/5 = 115.8, which is stored as 116.
        trk0px.Maximum = (picBox.Width - 2 * Data.PadX - 1) / (Data.s1div / 10)
        ' The vertical offset range is symmetric about zero and spans half the usable height. For
        ' example, a height of 440 gives (220-20-1)/5 = 39.8, so the range is about ±40.
        trk0py.Minimum = -(picBox.Height / 2 - Data.PadY - 1) / (Data.s1div / 10)
        trk0py.Maximum = (picBox.Height / 2 - Data.PadY - 1) / (Data.s1div / 10)

        trk0px.Value = 0
        trk0py.Value = 0

        ' Channels are indexed 1 to 4; each starts with the same volts-per-division index and zero
        ' vertical offset.
        For i = 1 To 4 Step 1
            Data.intVdiv(i) = trkVolt.Value
            Data.sgl0py(i) = trk0py.Value
        Next


        ' Horizontal scrolling is pinned at zero here because its range is collapsed to a single
        ' value.
        trkXMove.Minimum = 0
        trkXMove.Maximum = 0
        trkXMove.Value = 0

        Data.imCnts = 0
        ' The frame bitmap matches the picture box size, so the grid geometry in WriteFrame is
        ' derived from the box dimensions.
        objBMP = New Bitmap(picBox.Width, picBox.Height)

        objBMP = WriteFrame(objBMP, Data.PadX, Data.PadY, Data.sXsubsl, Data.sYsubsl, Data.s1div)
        picBox.Image = objBMP
        ' A blank status bitmap is sized to the status box; the info routines draw onto it.
        objInfBMP = New Bitmap(picStatus.Width, picStatus.Height)
        picStatus.Image = objInfBMP
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Draws the graticule: a border of size (width−2·sPadX) by (height−2·sPadY), major lines every
    ''' sScl pixels, and minor ticks every sScl/10 pixels. The left, right and centre verticals get
    ''' ticks of length sYsubsl; the top, bottom and centre horizontal get ticks of length sXsubsl.
    ''' The Single loop counters stop once they pass a fractional end. For example, usable width 580
    ''' with sScl 50 gives 11.6, so the vertical lines run 1 to 11.
    ''' </summary>
    Public Function WriteFrame(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal sXsubsl As Single, ByVal sYsubsl As Single, ByVal sScl As Single) As Bitmap
        Dim P As New Pen(Color.White, 0.2F)
        Dim Psub As New Pen(Color.White, 0.2F)
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iWd As Single = objBMPF.Width
        Dim iHt As Single = objBMPF.Height
        Dim sRWd As Single = iWd - sPadX * 2
        Dim sRHt As Single = iHt - sPadY * 2
        Dim i, j, k, l As Single

        ' Vertical grid lines start one division in because x = 0 is already drawn as the left
        ' border.
        Dim s1Div As Single = 1


        ' Moves the origin to the left padding edge at mid-height and flips Y. The other grid
        ' routines repeat exactly this transform, which is what keeps traces, masks and cursors
        ' aligned with the grid.
        objgx.TranslateTransform(sPadX - 1, iHt / 2 - 1)
        objgx.ScaleTransform(1, -1)

        objgx.DrawLine(P, 0, -sRHt / 2, 0, sRHt / 2)
        objgx.DrawLine(P, 0, -sRHt / 2, sRWd, -sRHt / 2)
        objgx.DrawLine(P, 0, sRHt / 2, sRWd, sRHt / 2)
        objgx.DrawLine(P, sRWd, -sRHt / 2, sRWd, sRHt / 2)

        ' With usable height 400 and sScl 50, i runs −4 to 4, giving nine horizontal lines that
        ' include the top and bottom borders.
        For i = -sRHt / sScl / 2 To sRHt / sScl / 2 Step 1
            objgx.DrawLine(Psub, 0, i * sScl, sRWd, i * sScl)
        Next i
        For j = s1Div To sRWd / sScl Step 1
            objgx.DrawLine(Psub, j * sScl, -sRHt / 2, j * sScl, sRHt / 2)
        Next j

        For k = -10 * sRHt / sScl / 2 To 10 * sRHt / sScl / 2 Step 1
            objgx.DrawLine(Psub, 0, k * sScl / 10, sYsubsl, k * sScl / 10)
            objgx.DrawLine(Psub, sRWd, k * sScl / 10, sRWd - sYsubsl, k * sScl / 10)
            objgx.DrawLine(Psub, sRWd / 2 - sYsubsl, k * sScl / 10, sRWd / 2 + sYsubsl, k * sScl / 10)
        Next k
        For l = 1 To 10 * sRWd / sScl Step 1
            objgx.DrawLine(Psub, l * sScl / 10, -sRHt / 2, l * sScl / 10, -sRHt / 2 + sXsubsl)
            objgx.DrawLine(Psub, l * sScl / 10, sRHt / 2, l * sScl / 10, sRHt / 2 - sXsubsl)
            objgx.DrawLine(Psub, l * sScl / 10, -sXsubsl, l * sScl / 10, sXsubsl)
        Next l
        objgx.Dispose()
        P.Dispose()
        Psub.Dispose()

        Return objBMPF
    End Function
    ''' <summary>
    ''' Reads numeric text in two passes. After skipping intOmit header lines, pass one counts the
    ''' lines and takes the column count from the non-empty tokens of the first line. Pass two fills
    ''' ss(row, col) from index 1, leaving row 0 and column 0 as zero. Splitting on single spaces
    ''' and skipping empty tokens makes runs of spaces act as one separator; tabs are not
    ''' separators.
    ''' </summary>
    Public Function rDat(ByVal filename As String, ByVal intOmit As Int32) As Single(,)
        Dim i, ik, iu As Int32
        Dim Cols, Lines As Int32
        Dim fp, fpx As System.IO.StreamReader
        Dim temp() As String
        Dim tempb() As String

        Dim ss(,) As Single

        fp = New System.IO.StreamReader(filename, System.Text.Encoding.Default)
        For i = 1 To intOmit
            fp.ReadLine()
        Next
        i = 0
        ' Peek returns −1 at end of stream, so every remaining line counts, including blank ones.
        Do While fp.Peek <> -1
            temp = Split(fp.ReadLine, " ")
            If i = 0 Then
                iu = 0
                For ik = 0 To temp.GetUpperBound(0) Step 1
                    If temp(ik) <> "" Then
                        iu = iu + 1

                    End If
                Next
                Cols = iu

            End If

            i = i + 1

        Loop
        Lines = i


        fp.Close()
        ' ReDim uses upper bounds, so indices 1..Lines and 1..Cols are valid for the data.
        ReDim ss(Lines, Cols)
        fpx = New System.IO.StreamReader(filename, System.Text.Encoding.Default)
        For i = 1 To intOmit
            fpx.ReadLine()
        Next
        i = 1
        Do While fpx.Peek <> -1
            tempb = Split(fpx.ReadLine, " ")


            iu = 1
            For ik = 0 To tempb.GetUpperBound(0) Step 1
                If tempb(ik) <> "" Then
                    ' Each token is converted to Single implicitly with the current culture; a
                    ' non-numeric token throws.
                    ss(i, iu) = tempb(ik)

                    iu = iu + 1
                End If

            Next
            i = i + 1

        Loop

        fpx.Close()


        Return ss

    End Function

    ''' <summary>
    ''' Plots column 1 as x and column 2 as y, each scaled to pixels as value / range-per-division ×
    ''' sScl. For example, 0.002 with xRange 0.001 and sScl 50 lands at 100 pixels. Only column 0 of
    ''' sxd and syd is used.
    ''' </summary>
    Public Function WriteFig(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal sScl As Single, ByVal xRange As Single, ByVal yRange As Single, ByVal sngDat(,) As Single) As Bitmap
        Dim P As Pen
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iHt As Single = objBMPF.Height
        Dim i, j As Int32

        objgx.TranslateTransform(sPadX - 1, iHt / 2 - 1)
        objgx.ScaleTransform(1, -1)


        i = UBound(sngDat, 1)
        j = UBound(sngDat, 2)
        Dim sxd(i, j) As Single
        Dim syd(i, j) As Single

        ' Index 0 is pinned at the origin, and the drawing loop starts at m = 1, so the red
        ' polyline begins with a segment from the origin to the first sample.
        sxd(0, 0) = 0
        syd(0, 0) = 0
        For m = 1 To i Step 1
            sxd(m, 0) = (sngDat(m, 1)) / xRange * sScl
            syd(m, 0) = (sngDat(m, 2)) / yRange * sScl
        Next
        P = New Pen(Color.Red, 2)
        For m = 1 To i Step 1
            objgx.DrawLine(P, sxd(m - 1, 0), syd(m - 1, 0), sxd(m, 0), syd(m, 0))
        Next
        P.Dispose()
        objgx.Dispose()

        Return objBMPF
    End Function
    ''' <summary>
    ''' Like WriteFig, but offsets the trace by xpc and ypc tenth-divisions (sScl/10 pixels each,
    ''' the same step as the offset sliders) and subtracts sngd0 from x. A sample at time sngd0
    ''' therefore lands on the x offset. For example, with sScl 50 and xpc 10, the offset is 50
    ''' pixels, and time sngd0+xRange plots at 100.
    ''' </summary>
    Public Function WriteFig3(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal sScl As Single, ByVal xRange As Single, ByVal yRange As Single, ByVal xpc As Single, ByVal ypc As Single, ByVal sngd0 As Single, ByVal sngDat(,) As Single, ByVal objCol As Color) As Bitmap
        Dim P As Pen
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iHt As Single = objBMPF.Height
        Dim i, j As Int32

        objgx.TranslateTransform(sPadX - 1, iHt / 2 - 1)
        objgx.ScaleTransform(1, -1)


        i = UBound(sngDat, 1)
        j = UBound(sngDat, 2)
        Dim sxd(i, j) As Single
        Dim syd(i, j) As Single


        sxd(0, 0) = 0 + xpc * sScl / 10
        syd(0, 0) = 0 + ypc * sScl / 10

        For m = 1 To i Step 1
            sxd(m, 0) = (sngDat(m, 1) - sngd0) / xRange * sScl + sxd(0, 0)
            syd(m, 0) = (sngDat(m, 2)) / yRange * sScl + syd(0, 0)
        Next

        P = New Pen(objCol, 0.5)
        ' Drawing starts at m = 2, so the offset point at index 0 is never joined to the data;
        ' only samples 1..i are connected.
        For m = 2 To i Step 1
            objgx.DrawLine(P, sxd(m - 1, 0), syd(m - 1, 0), sxd(m, 0), syd(m, 0))
        Next
        P.Dispose()
        objgx.Dispose()

        Return objBMPF
    End Function

    ''' <summary>
    ''' Paints the four padding bands (left, right, top and bottom in the flipped system) solid
    ''' black. This covers anything drawn into the margins, such as trace segments beyond the grid
    ''' and the cursor markers, so markers must be drawn after this call to stay visible. Point
    ''' coordinates are converted to integers.
    ''' </summary>
    Function rmProto(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single) As Bitmap
        Dim objBrush As Brush
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iWd As Single = objBMPF.Width
        Dim iHt As Single = objBMPF.Height
        Dim sRWd As Single = iWd - sPadX * 2
        Dim sRHt As Single = iHt - sPadY * 2

        objgx.TranslateTransform(sPadX - 1, iHt / 2 - 1)
        objgx.ScaleTransform(1, -1)

        objBrush = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
        Dim points(3) As Point
        points(0) = New Point(-sPadX + 1, -iHt / 2)
        points(1) = New Point(-sPadX + 1, iHt / 2)
        points(2) = New Point(-1, iHt / 2)
        points(3) = New Point(-1, -iHt / 2)
        objgx.FillPolygon(objBrush, points)

        ReDim points(3)
        points(0) = New Point(sRWd + 1, -iHt / 2)
        points(1) = New Point(sRWd + 1, iHt / 2)
        points(2) = New Point(sRWd + sPadX + 1, iHt / 2)
        points(3) = New Point(sRWd + sPadX + 1, -iHt / 2)
        objgx.FillPolygon(objBrush, points)

        ReDim points(3)
        points(0) = New Point(-sPadX + 1, iHt / 2)
        points(1) = New Point(sRWd + sPadX, iHt / 2)
        points(2) = New Point(sRWd + sPadX, sRHt / 2)
        points(3) = New Point(-sPadX + 1, sRHt / 2)
        objgx.FillPolygon(objBrush, points)

        ReDim points(3)
        points(0) = New Point(-sPadX + 1, -iHt / 2 - 1)
        points(1) = New Point(sRWd + sPadX, -iHt / 2 - 1)
        points(2) = New Point(sRWd + sPadX, -sRHt / 2 - 1)
        points(3) = New Point(-sPadX + 1, -sRHt / 2 - 1)
        objgx.FillPolygon(objBrush, points)
        objBrush.Dispose()

        objgx.Dispose()

        Return objBMPF
    End Function

    ''' <summary>
    ''' Draws two 8-pixel-wide, 10-pixel-deep triangles in the margins. A pink one points up at the
    ''' bottom border at x = xpc·sScl/10, and one in objCol points right at the left border at y =
    ''' ypc·sScl/10. For example, xpc 20 with sScl 50 places the first triangle at x = 100.
    ''' </summary>
    Public Function WriteCursor(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal sScl As Single, ByVal xpc As Single, ByVal ypc As Single, ByVal objCol As Color) As Bitmap
        Dim objBrush, objBrush2 As Brush
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iHt As Single = objBMPF.Height
        Dim sRHt As Single = iHt - sPadY * 2

        objgx.TranslateTransform(sPadX - 1, iHt / 2 - 1)
        objgx.ScaleTransform(1, -1)

        objBrush = New SolidBrush(Color.FromArgb(255, 255, 0, 153))
        objBrush2 = New SolidBrush(objCol)
        Dim pointst(2) As Point
        pointst(0) = New Point(xpc * sScl / 10, -sRHt / 2)
        pointst(1) = New Point(xpc * sScl / 10 - 4, -sRHt / 2 - 10)
        pointst(2) = New Point(xpc * sScl / 10 + 4, -sRHt / 2 - 10)
        objgx.FillPolygon(objBrush, pointst)

        Dim pointso(2) As Point
        pointso(0) = New Point(-1, ypc * sScl / 10)
        pointso(1) = New Point(-11, ypc * sScl / 10 + 4)
        pointso(2) = New Point(-11, ypc * sScl / 10 - 4)
        objgx.FillPolygon(objBrush2, pointso)

        objgx.Dispose()
        objBrush.Dispose()
        objBrush2.Dispose()

        Return objBMPF


    End Function

    ''' <summary>
    ''' Blacks out only the left margin and the bottom margin, where WriteCursor's markers sit, so
    ''' markers can be redrawn elsewhere without redrawing the grid or traces.
    ''' </summary>
    Function EraseCursor(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single) As Bitmap
        Dim objBrush As Brush
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iWd As Single = objBMPF.Width
        Dim iHt As Single = objBMPF.Height
        Dim sRWd As Single = iWd - sPadX * 2
        Dim sRHt As Single = iHt - sPadY * 2

        objgx.TranslateTransform(sPadX - 1, iHt / 2 - 1)
        objgx.ScaleTransform(1, -1)

        objBrush = New SolidBrush(Color.FromArgb(255, 0, 0, 0))
        Dim points(3) As Point
        points(0) = New Point(-sPadX, sRHt / 2 + sPadY - 1)
        points(1) = New Point(-sPadX, -sRHt / 2 - sPadY + 1)
        points(2) = New Point(-1, -sRHt / 2 - sPadY + 1)
        points(3) = New Point(-1, sRHt / 2 + sPadY - 1)
        objgx.FillPolygon(objBrush, points)

        ReDim points(3)
        points(0) = New Point(-sPadX + 1, -sRHt / 2 - 1)
        points(1) = New Point(sRWd + sPadX - 1, -sRHt / 2 - 1)
        points(2) = New Point(sRWd + sPadX - 1, -sRHt / 2 - sPadY - 1)
        points(3) = New Point(-sPadX + 1, -sRHt / 2 - sPadY - 1)
        objgx.FillPolygon(objBrush, points)

        objgx.Dispose()
        objBrush.Dispose()

        Return objBMPF


    End Function

    ''' <summary>
    ''' Draws a boxed text panel per channel in unflipped coordinates from the top-left padding
    ''' corner. Panel n is shifted down by (sRHt/2−20)/4 × (n−1). For example, with usable height
    ''' 400 the step is 45 pixels, and each 40-pixel box leaves a 5-pixel gap.
    ''' </summary>
    Public Function WriteInfo2(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal intCH As Int32, ByVal strTime As String, ByVal strVol As String, ByVal col As Color) As Bitmap
        Dim P As Pen
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iWd As Single = objBMPF.Width
        Dim iHt As Single = objBMPF.Height
        Dim sRWd As Single = iWd - sPadX * 2
        Dim sRHt As Single = iHt - sPadY * 2
        Dim rec As Rectangle
        Dim fo As Font
        Dim brush As SolidBrush

        P = New Pen(col, 1.5F)

        objgx.TranslateTransform(sPadX - 1, sPadY - 1)
        objgx.ScaleTransform(1, 1)
        objgx.TranslateTransform(0, (sRHt / 2 - 20) / 4 * (intCH - 1))
        rec = New Rectangle(0, 0, sRWd, 40)
        objgx.DrawRectangle(P, rec)

        fo = New Font("Arial", 10)
        brush = New SolidBrush(col)
        objgx.DrawString("CH" & intCH, fo, brush, 10, 2)
        objgx.DrawString(strTime, fo, brush, 10, 13)
        objgx.DrawString(strVol, fo, brush, 10, 25)


        P.Dispose()
        objgx.Dispose()
        brush.Dispose()
        fo.Dispose()


        Return objBMPF

    End Function

    ''' <summary>
    ''' Writes the t0 value at sRHt/2−20 below the top padding edge. For usable height 400 that is
    ''' 180, just past the fourth panel, which ends at 135+40 = 175. The number uses default string
    ''' formatting.
    ''' </summary>
    Public Function WriteInfXV(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal intCH As Int32, ByVal sngd0 As Single, ByVal col As Color) As Bitmap
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iHt As Single = objBMPF.Height
        Dim sRHt As Single = iHt - sPadY * 2
        Dim fo As Font
        Dim brush As SolidBrush

        objgx.TranslateTransform(sPadX - 1, sPadY - 1)
        objgx.ScaleTransform(1, 1)
        objgx.TranslateTransform(0, sRHt / 2 - 20)

        fo = New Font("Arial", 8)
        brush = New SolidBrush(col)
        objgx.DrawString("t0=" & sngd0 & "s", fo, brush, 0, 2)

        objgx.Dispose()
        brush.Dispose()
        fo.Dispose()


        Return objBMPF
    End Function

    ''' <summary>
    ''' Lists iCnts rows of smdat starting at sRHt/2. Transforms accumulate, so entry n sits sRHt/8
    ''' × (n−1) lower; with height 400 the step is 50 pixels for three 15-pixel text lines. Column 1
    ''' is a 1-based channel number used to pick col(channel−1), column 2 follows "No.", column 3 is
    ''' the time and column 4 is the voltage.
    ''' </summary>
    Public Function WriteInfMD(ByVal objBMPF As Bitmap, ByVal sPadX As Single, ByVal sPadY As Single, ByVal iCnts As Int32, ByVal smdat(,) As Single, ByVal col() As Color) As Bitmap
        Dim objgx As Graphics = Graphics.FromImage(objBMPF)
        Dim iHt As Single = objBMPF.Height
        Dim sRHt As Single = iHt - sPadY * 2
        Dim i As Int32

        objgx.TranslateTransform(sPadX - 1, sPadY - 1)
        objgx.ScaleTransform(1, 1)
        objgx.TranslateTransform(0, sRHt / 2)

        For i = 1 To iCnts
            If i <> 1 Then
                objgx.TranslateTransform(0, sRHt / 2 / 4)
            End If

            Dim fo As Font
            Dim brush As SolidBrush

            fo = New Font("Arial", 7.5)
            brush = New SolidBrush(col(smdat(i, 1) - 1))
            objgx.DrawString("CH" & CInt(smdat(i, 1)) & "  No." & CInt(smdat(i, 2)), fo, brush, 0, 2)
            objgx.DrawString("t=" & smdat(i, 3) & "s", fo, brush, 0, 17)
            objgx.DrawString("V=" & smdat(i, 4) & "V", fo, brush, 0, 32)
            brush.Dispose()
            fo.Dispose()

        Next

        objgx.Dispose()

        Return objBMPF
    End Function
End Class
