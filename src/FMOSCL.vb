' Declares a Windows Forms window that holds several groups of channel controls (four file combo
' boxes, four check boxes, four radio buttons), along with track bars, menus, tool strip buttons,
' file dialogs, picture boxes and two bitmaps kept as form state. The constructor must call
' InitializeComponent before any control field is touched, because every WithEvents field starts
' as Nothing. Dispose releases the components container first and then hands off to the base form.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO.File
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FMOSCL
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form cleanup run even when disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed objects are
            ' left alone; components also stays Nothing if nothing was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any Handles clauses in this class attach to the control's events whenever
    ''' the field is assigned, and detach them when the field is replaced.
    ''' </summary>
    Friend WithEvents cmbListFile1 As System.Windows.Forms.ComboBox
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents cmbListFile2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbListFile3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbListFile4 As System.Windows.Forms.ComboBox
    Friend WithEvents trkTime As System.Windows.Forms.TrackBar
    Friend WithEvents trkVolt As System.Windows.Forms.TrackBar
    Friend WithEvents trk0px As System.Windows.Forms.TrackBar
    Friend WithEvents trk0py As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkCH1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCH2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCH3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCH4 As System.Windows.Forms.CheckBox
    Friend WithEvents lblTDiv As System.Windows.Forms.Label
    Friend WithEvents lblVdiv As System.Windows.Forms.Label
    Friend WithEvents MenuStrip2 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImgOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH1Opn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH2Opn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH3Opn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH4Opn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tsbAllClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents optCH4 As System.Windows.Forms.RadioButton
    Friend WithEvents optCH3 As System.Windows.Forms.RadioButton
    Friend WithEvents optCH2 As System.Windows.Forms.RadioButton
    Friend WithEvents optCH1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents mnuCH1Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH2Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH3Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCH4Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The dialog objects live as long as the form, so properties such as FileName keep their last
    ''' values between ShowDialog calls.
    ''' </summary>
    Friend WithEvents ofdSelectFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsbVread As System.Windows.Forms.ToolStripButton
    Friend WithEvents sfdSelectFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkXmove As System.Windows.Forms.CheckBox
    Friend WithEvents trkXMove As System.Windows.Forms.TrackBar
    Friend WithEvents btnmnnn As System.Windows.Forms.Button
    Friend WithEvents btnmnn As System.Windows.Forms.Button
    Friend WithEvents btnmn As System.Windows.Forms.Button
    Friend WithEvents btnmppp As System.Windows.Forms.Button
    Friend WithEvents btnmpp As System.Windows.Forms.Button
    Friend WithEvents btnmp As System.Windows.Forms.Button

    ''' <summary>
    ''' Both bitmaps begin as Nothing, so code that draws with them has to create or check them
    ''' before use.
    ''' </summary>
    Dim objBMP As Bitmap = Nothing          '波形バックBMP設定（波形のイメージ要素）
    Dim objInfBMP As Bitmap = Nothing       '波形バックBMP設定（電池残量のイメージ要素）

    ''' <summary>
    ''' InitializeComponent has to come first so the control fields exist before anything later in
    ''' construction reads them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
