''' <summary>
''' Checks the splash screen's version label, then sets Form1's shared fields by hand for two 3PLM
''' items over two intervals, with no analysis run. It renders Form2.Plot into an offscreen bitmap
''' and counts strongly blue and strongly red pixels as evidence of the model curve and the observed
''' points.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub SplashShowsVersionAndForm2DrawsRawResiduals()
        Dim splash As New SplashScreen1()
        splash.Show()
        Assert.Equal("Version 1.00", splash.Version.Text)
        splash.Close()

        ' Two 3PLM items, two intervals, one observed point per interval.
        Form1.numItems = 2 : Form1.numIntervals = 2 : Form1.lowInterval = 1 : Form1.highInterval = 2
        Form1.scalingD = 1.7F
        ' Index 0 of each per-item array is left unused; items are numbered from 1.
        Form1.model = {"", "3PLM", "3PLM"}
        Form1.cate = {0, 2, 2}
        Form1.numExaminees = {0, 10, 10}
        Form1.a = {0, 1, 1} : Form1.b = {0, 0, 0} : Form1.c = {0, 0.2F, 0.2F}
        ReDim Form1.d(2, 2) : ReDim Form1.NRM_a(2, 2)
        ReDim Form1.cb(1, 2, 2, 3, 1) : ReDim Form1.sr(1, 2, 2, 1)
        For i = 0 To 1
            Form1.cb(0, 1, 0, 0, i) = -1 + 2 * i
            Form1.cb(1, 1, 0, 1, i) = 0.5F : Form1.cb(1, 1, 0, 2, i) = 0.3F : Form1.cb(1, 1, 0, 3, i) = 0.7F
        Next

        Dim plots As New Form2()
        plots.Show()
        ' Drawing into a bitmap instead of the screen lets the test read the pixels back.
        Dim bm As New Bitmap(plots.PictureBox1.Width, plots.PictureBox1.Height)
        Using g = Graphics.FromImage(bm)
            g.Clear(Color.White)
            ' Plot is called directly with a PaintEventArgs over the bitmap, so no real paint is
            ' needed.
            plots.Plot(plots.PictureBox1, New PaintEventArgs(g, New Rectangle(0, 0, bm.Width, bm.Height)))
        End Using
        plots.Close()

        Dim blue, red As Integer
        For x = 0 To bm.Width - 1
            For y = 0 To bm.Height - 1
                Dim p = bm.GetPixel(x, y)
                If p.B > 200 And p.R < 80 And p.G < 80 Then blue += 1
                If p.R > 200 And p.G < 80 And p.B < 80 Then red += 1
            Next
        Next
        Assert.True(blue > 100, "the model curve is drawn")
        Assert.True(red > 10, "the observed points are drawn")
    End Sub

End Class
