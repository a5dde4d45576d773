' Hosts a picture box that fills most of the window, with buttons, a group box and other inputs in
' a strip below it, and keeps that layout tied to the window size. The constructor sets the plot
' margins. Load and Resize apply the same layout, placing each control from the current form width
' and picture box height. SizeChanged and ResizeEnd invalidate the picture box so it repaints at
' its new size. Load and every Resize also reset the range of NumericUpDown1 from Form1.numItems.
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button7 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
        ' The y axis is drawn at x = 40. Below the x axis sit ticks and labels down to 23 px plus
        ' a line of text, and the last theta label needs room at the right edge.
        curveLeft = 40
        bottomSpace = 40
        rightSpace = 20
    End Sub

    Private Sub Form2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged is raised during a drag as well as after it, so the plot redraws as the
        ' window changes size.
        PictureBox1.Invalidate()
    End Sub

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Maximum is set before Minimum. If Form1.numItems is below 1, NumericUpDown pulls Minimum
        ' down to match Maximum, and the next line then raises Maximum back to 1, so the range
        ' ends as 1 to 1.
        NumericUpDown1.Maximum = Form1.numItems
        NumericUpDown1.Minimum = 1

        ' This floor keeps the derived sizes positive: at 800 by 250 the picture box is 765 by
        ' 110.
        Me.MinimumSize = New Size(800, 250)

        PictureBox1.Left = 10
        PictureBox1.Top = 10
        PictureBox1.Width = Me.Width - 35
        PictureBox1.Height = Me.Height - 140

        ' Buttons sit in three columns 70 px apart, the last 90 px from the right edge, and in
        ' rows 28 px apart starting 20 px below the picture box. At width 800 the columns are at
        ' 570, 640 and 710, and the group box ends 10 px left of the first column.
        GroupBox1.Left = Me.Width - GroupBox1.Width - 240
        GroupBox1.Top = PictureBox1.Height + 10
        Button1.Left = Me.Width - 90
        Button1.Top = PictureBox1.Height + 20
        Button3.Left = Me.Width - 90
        Button3.Top = PictureBox1.Height + 48
        Button4.Left = Me.Width - 160
        Button4.Top = PictureBox1.Height + 20
        Button7.Left = Me.Width - 160
        Button7.Top = PictureBox1.Height + 48
        Button6.Left = Me.Width - 230
        Button6.Top = PictureBox1.Height + 20
        Button5.Left = Me.Width - 230
        Button5.Top = PictureBox1.Height + 48
        Button2.Left = Me.Width - 230
        Button2.Top = PictureBox1.Height + 76

        RadioButton1.Checked = True
    End Sub
    Private Sub Form2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        NumericUpDown1.Maximum = Form1.numItems
        NumericUpDown1.Minimum = 1

        Me.MinimumSize = New Size(800, 250)

        PictureBox1.Left = 10
        PictureBox1.Top = 10
        PictureBox1.Width = Me.Width - 35
        PictureBox1.Height = Me.Height - 140

        ' This repeats the Load layout so that every resize moves the controls, which means a
        ' change to one block must be copied to the other.
        GroupBox1.Left = Me.Width - GroupBox1.Width - 240
        GroupBox1.Top = PictureBox1.Height + 10
        Button1.Left = Me.Width - 90
        Button1.Top = PictureBox1.Height + 20
        Button3.Left = Me.Width - 90
        Button3.Top = PictureBox1.Height + 48
        Button4.Left = Me.Width - 160
        Button4.Top = PictureBox1.Height + 20
        Button7.Left = Me.Width - 160
        Button7.Top = PictureBox1.Height + 48
        Button6.Left = Me.Width - 230
        Button6.Top = PictureBox1.Height + 20
        Button5.Left = Me.Width - 230
        Button5.Top = PictureBox1.Height + 48
        Button2.Left = Me.Width - 230
        Button2.Top = PictureBox1.Height + 76

    End Sub
    Private Sub Form2_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        ' This repaints once more after the user finishes dragging the border.
        PictureBox1.Invalidate()

    End Sub

End Class
