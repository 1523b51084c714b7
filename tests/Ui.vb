Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's own default FMOSCL as a user would: fresh start, data files in the temp
''' folder, drops and slider moves raised through the controls' own events.
''' </summary>
Module Ui
    ' the program's start: a new default instance, module state as a fresh process has it
    Function Started() As FMOSCL
        Global.OscilloViewer.My.MyProject.Forms.FMOSCL = Nothing
        Data.sgl0px = 0
        For Each a As Array In New Array() {Data.sgl0py, Data.intVdiv, Data.imin, Data.imax, Data.it0, Data.i0pt, Data.sd0}
            Array.Clear(a, 0, a.Length)
        Next
        Dim frm As FMOSCL = Global.OscilloViewer.My.MyProject.Forms.FMOSCL
        frm.Show()
        Return frm
    End Function

    Function DataFile(ByVal ParamArray lines() As String) As String
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    ' rows samples 10 us apart from t0 seconds, 0.5 V sine at 500 Hz
    Function Sine(ByVal rows As Integer, ByVal t0 As Double) As String
        Dim lines(rows - 1) As String
        For i = 0 To rows - 1
            Dim t As Double = Math.Round(t0 + i * 0.00001, 5)
            lines(i) = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.00000}  {1:0.0000}", t, 0.5 * Math.Sin(2 * Math.PI * 500 * t))
        Next
        Return DataFile(lines)
    End Function

    Sub Drop(ByVal target As ComboBox, ByVal ParamArray paths() As String)
        Raise(target, "OnDragDrop", Dragged(New DataObject(DataFormats.FileDrop, paths)))
    End Sub

    Function Dragged(ByVal data As IDataObject) As DragEventArgs
        Return New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
    End Function

    Sub Raise(ByVal target As Control, ByVal onEvent As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ' a user's move of the slider: the new value, then the Scroll event the move raises
    Sub Slide(ByVal trk As TrackBar, ByVal value As Integer)
        trk.Value = value
        Raise(trk, "OnScroll", EventArgs.Empty)
    End Sub

    ' pixels inside the frame drawn in about the colour wanted (a trace, the reading cursor)
    Function Pixels(ByVal img As Image, ByVal want As Color) As Integer
        Dim bmp As Bitmap = img
        For x = Data.PadX To bmp.Width - Data.PadX - 2 Step 2
            For y = Data.PadY To bmp.Height - Data.PadY - 2
                Dim c As Color = bmp.GetPixel(x, y)
                If c.A > 0 And Math.Abs(CInt(c.R) - want.R) + Math.Abs(CInt(c.G) - want.G) + Math.Abs(CInt(c.B) - want.B) < 60 Then Pixels += 1
            Next
        Next
    End Function

    Function Painted(ByVal img As Image, ByVal area As Rectangle) As Integer
        Dim bmp As Bitmap = img
        For x = area.Left To area.Right - 1
            For y = area.Top To area.Bottom - 1
                Dim c As Color = bmp.GetPixel(x, y)
                If c.R > 0 Or c.G > 0 Or c.B > 0 Then Painted += 1
            Next
        Next
    End Function

    Function SameImage(ByVal a As Image, ByVal b As Image) As Boolean
        Dim x As Bitmap = a, y As Bitmap = b
        If x.Size <> y.Size Then Return False
        For i = 0 To x.Width - 1
            For j = 0 To x.Height - 1
                If x.GetPixel(i, j) <> y.GetPixel(i, j) Then Return False
            Next
        Next
        Return True
    End Function
End Module
