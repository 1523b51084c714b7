''' <summary>
''' Module-wide state shared by the form code: per-channel sample arrays, plot geometry, scale
''' tables with their display labels, trace and cursor colours, and per-channel index bounds used
''' when scrolling. Channel-indexed arrays have upper bound 4 and are addressed by channel numbers 1
''' to 4. The colour arrays are addressed 0 to 3.
''' </summary>
Module Data
    Public sngCH1(,) As Single
    Public sngCH2(,) As Single
    Public sngCH3(,) As Single
    Public sngCH4(,) As Single
    Public PadX As Single 'Pad size
    Public PadY As Single 'Pad size
    Public sXsubsl As Single '分割数
    Public sYsubsl As Single '分割数
    Public s1div As Single 'ピクセル数
    ''' <summary>
    ''' Seconds per division, rising in 1-2-5 steps. strTdiv holds the label for the same index, and
    ''' intTdiv selects the entry, so both tables must keep the same 37 entries in the same order.
    ''' </summary>
    Public TimeDiv() As Single = New Single() {0.000000001, 0.000000002, 0.000000005, 0.00000001, _
                                               0.00000002, 0.00000005, 0.0000001, 0.0000002, 0.0000005, _
                                               0.000001, 0.000002, 0.000005, 0.00001, 0.00002, 0.00005, _
                                               0.0001, 0.0002, 0.0005, 0.001, 0.002, 0.005, 0.01, 0.02, _
                                               0.05, 0.1, 0.2, 0.5, 1, 2, 5, 10, 20, 50, 100, 200, 500, 1000}
    Public strTdiv() As String = New String() {"1ns", "2ns", "5ns", "10ns", _
                                               "20ns", "50ns", "0.1µs", "0.2µs", "0.5µs", "1µs", "2µs", "5µs", "10µs", "20µs", "50µs", _
                                               "0.1ms", "0.2ms", "0.5ms", "1ms", "2ms", "5ms", "10ms", "20ms", "50ms", _
                                               "0.1s", "0.2s", "0.5s", "1s", "2s", "5s", "10s", "20s", "50s", "0.1ks", "0.2ks", "0.5ks", "1ks"}
    ''' <summary>
    ''' Volts per division, with strVDiv as the matching label table. Each channel picks its entry
    ''' through intVdiv(channel).
    ''' </summary>
    Public VoltDiv() As Single = New Single() {0.002, 0.005, 0.01, 0.02, 0.05, 0.1, 0.2, 0.5, _
                                               1.0, 2.0, 5.0, 10.0}
    Public strVDiv() As String = New String() {"2.0mV", "5.0mV", "10mV", "20mV", "50mV", "0.10V", "0.20V", "0.50V", _
                                               "1.00V", "2.00V", "5.0V", "10V"}
    Public sgl0py(4) As Single
    Public sgl0px As Single '*原点
    Public intVdiv(4) As Integer
    Public intTdiv As Integer '** 時間軸のDIV **
    '##### Cursor　表示色 #####
    Public col() As Color = New Color() {System.Drawing.Color.FromArgb(127, 255, 255, 0), System.Drawing.Color.FromArgb(127, 255, 0, 51), _
                                        System.Drawing.Color.FromArgb(127, 32, 191, 255), System.Drawing.Color.FromArgb(127, 0, 255, 51)}
    ''' <summary>
    ''' Opaque forms of the col colours, used for cursors and the status readout. The
    ''' half-transparent col entries colour the traces.
    ''' </summary>
    Public colc() As Color = New Color() {System.Drawing.Color.FromArgb(255, 255, 255, 0), System.Drawing.Color.FromArgb(255, 255, 0, 51), _
                                        System.Drawing.Color.FromArgb(255, 32, 191, 255), System.Drawing.Color.FromArgb(255, 0, 255, 51)}
    '#### Cursor移動の際にスキップの位置を求める必要がある、
    Public imin(4) As Integer
    ''' <summary>
    ''' Current start sample index per channel. A left shift that would pass imin wraps it to the
    ''' imax end.
    ''' </summary>
    Public i0pt(4) As Integer
    Public it0(4) As Integer
    Public imax(4) As Integer
    Public sd0(4) As Single
    ' ### Multicursor ###
    Public sdm(4, 4) As Single
    Public imCnts As Integer
End Module
