' Handles the buttons and option controls on the plot window. RadioButton5 sets which plot
' controls are enabled and rebuilds the series choices. Buttons 4, 5 and 6 open result files in
' Notepad; Button7 runs the rise program first and then opens its output. Button3 exports every
' item's plot as an image. File names come from Form1.path and Form1.filenameWithoutExtension, and
' the plot settings come from Form1.numItems, Form1.cate and the currentItem and currentCate
' fields.
Partial Public Class Form2

    ''' <summary>
    ''' The enable states are the same whichever way the check changed; only ComboBox4's third
    ''' choice depends on it: "Expected" when checked, "Simulated" otherwise.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = True
        ComboBox4.Enabled = True
        NumericUpDown1.Enabled = False
        NumericUpDown2.Enabled = False
        If RadioButton5.Checked Then 'expected
            ' Clearing first keeps the list at exactly three entries however often the option
            ' toggles.
            ComboBox4.Items.Clear()
            ComboBox4.Items.Add("Both")
            ComboBox4.Items.Add("Observed")
            ComboBox4.Items.Add("Expected")
        Else
            ComboBox4.Items.Clear()
            ComboBox4.Items.Add("Both")
            ComboBox4.Items.Add("Observed")
            ComboBox4.Items.Add("Simulated")
        End If
        ' Invalidate makes the picture box repaint with the new settings.
        PictureBox1.Invalidate()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' For example, path C:\data and name test give C:\data\test_RP_fit.out.
        Dim myFitFS As String = Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_fit.out"
        Process.Start("notepad.exe", myFitFS)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim myIrtFS As String = Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_sr_cdf.out"
        Process.Start("notepad.exe", myIrtFS)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim myIrtFS As String = Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_sr_pdf.out"
        Process.Start("notepad.exe", myIrtFS)
    End Sub

    ''' <summary>
    ''' Saves the current view of every item as Item1.gif, Item2.gif ... in the folder the user
    ''' picks, drawn off-screen by Plot at the picture box's size, then shows the item shown before.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
        ' Saved so the loop's changes to NumericUpDown1 can be undone at the end.
        Dim shownItem As Decimal = NumericUpDown1.Value
        For item As Integer = 1 To Form1.numItems
            NumericUpDown1.Value = item
            Dim bm As New Bitmap(PictureBox1.Width, PictureBox1.Height)
            Using g As Graphics = Graphics.FromImage(bm)
                ' A new Bitmap starts transparent, so it is filled white before drawing.
                g.FillRectangle(Brushes.White, 0, 0, bm.Width, bm.Height)
                Plot(PictureBox1, New PaintEventArgs(g, New Rectangle(0, 0, bm.Width, bm.Height)))
            End Using
            bm.Save(IO.Path.Combine(FolderBrowserDialog1.SelectedPath, "Item" & item & ".gif"), System.Drawing.Imaging.ImageFormat.Gif)
        Next
        NumericUpDown1.Value = shownItem
    End Sub

    ''' <summary>
    ''' Unchecking re-enables NumericUpDown2 only when the current item's Form1.cate value exceeds
    ''' 2, and then reloads currentCate from it.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            NumericUpDown2.Enabled = False
        ElseIf (Not (CheckBox2.Checked) And (Form1.cate(currentItem) > 2)) Then
            NumericUpDown2.Enabled = True
            currentCate = Convert.ToInt32(NumericUpDown2.Value)
        End If
        PictureBox1.Invalidate()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim CodeFS As String = Form1.programLocation + "\rplots\rise"
        Dim myProcess As New Process()
        myProcess.StartInfo.FileName = CodeFS
        ' The quotes keep a path containing spaces as one argument.
        myProcess.StartInfo.Arguments = """" + Form1.path + "\" + Form1.filenameWithoutExtension + "_RP.inp"""
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.EnableRaisingEvents = True


        myProcess.Start()

        ' Blocks the UI until rise exits or about 999999999 ms pass, so the output file is written
        ' before Notepad opens it.
        myProcess.WaitForExit(999999999)
        myProcess.Dispose()

        Dim myRateFS As String = Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_p_rise.out"
        Process.Start("notepad.exe", myRateFS)
    End Sub

End Class
