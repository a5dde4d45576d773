''' <summary>
''' Tests the plot window on a simulated run in which only item 1 misfits. PlotsOfMisfittingItem
''' writes an item file and 600 examinees' responses, runs Form1.RunAnalysis on them and only then
''' opens Form2, since the window works on that run's results. One test clicks the rise button and
''' reads the p-values it writes to a file beside the run. The other uses Answer to settle the
''' folder dialog ahead of each click, then checks that Cancel writes nothing and OK writes one
''' distinct GIF per item.
''' </summary>
Public Class Form2Tests

    'Runs Form1 on four 3PLM items with responses drawn at the parameters in the file, except
    'item 1, drawn with b = 1 where the file says -1, and returns the plot window, shown. The
    'files lie in a folder whose name has a space.
    Private Shared Function PlotsOfMisfittingItem() As Form2
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & " run")
        IO.Directory.CreateDirectory(folder)
        Dim b() As Double = {-1, -0.5, 0, 0.5}
        IO.File.WriteAllLines(IO.Path.Combine(folder, "items.txt"), b.Select(Function(x) "3PLM 2 1.2 " & x.ToString(Globalization.CultureInfo.InvariantCulture) & " 0.2"))
        ' A fixed seed gives the same responses on every run, so the p-value thresholds below stay
        ' repeatable.
        Dim random As New Random(5)
        Dim lines As New List(Of String)
        For e As Integer = 1 To 600
            ' Ability is uniform on [-2.5, 2.5), rounded to three decimals.
            Dim theta As Double = Math.Round(random.NextDouble() * 5 - 2.5, 3)
            Dim line As String = theta.ToString(Globalization.CultureInfo.InvariantCulture)
            For j As Integer = 0 To 3
                ' This is the 3PLM curve with c = 0.2, a = 1.2 and factor 1.7; at theta = 1 item 1
                ' gives p = 0.2 + 0.8/2 = 0.6, where the file's b = -1 would give about 0.987.
                Dim p As Double = 0.2 + 0.8 / (1 + Math.Exp(-1.7 * 1.2 * (theta - If(j = 0, 1, b(j)))))
                line &= If(random.NextDouble() < p, " 1", " 0")
            Next
            lines.Add(line)
        Next
        IO.File.WriteAllLines(IO.Path.Combine(folder, "answers.txt"), lines)
        ' The 1.7F passed here matches the factor used when drawing the responses.
        Assert.Equal("", Form1.RunAnalysis(IO.Path.Combine(folder, "items.txt"), IO.Path.Combine(folder, "answers.txt"), 10, 1.7F))
        Dim plots As New Form2()
        plots.Show()
        Return plots
    End Function

    <Fact>
    Public Sub RiseButtonRunsTheRiseProgramOnTheRun()
        Dim plots As Form2 = PlotsOfMisfittingItem()
        plots.Button7.PerformClick()
        plots.Close()

        ' Form1.path and Form1.filenameWithoutExtension are those left by the run above; the first
        ' line is skipped as a header.
        Dim lines() As String = IO.File.ReadAllLines(Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_p_rise.out")
        ' The fourth whitespace-separated field of each row is read as the item's p-value, parsed
        ' with the invariant culture.
        Dim p() As Double = lines.Skip(1).Select(Function(l) Double.Parse(l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)(3), Globalization.CultureInfo.InvariantCulture)).ToArray()
        Assert.Equal(4, p.Length)
        Assert.True(p(0) < 0.05, "the misfitting item")
        Assert.True(p.Skip(1).All(Function(x) x > 0.05), "the fitting items")
    End Sub

    'Answers the next dialog that opens with result.
    Private Shared Sub Answer(ByVal result As DialogResult)
        ' Answer must be called before the click, because PerformClick blocks inside the dialog;
        ' the timer still ticks through the dialog's message loop and polls every 100 ms.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                       timer.Stop()
                                       ' Setting DialogResult on a modal form closes it and makes
                                       ' ShowDialog return that value.
                                       dialog.DialogResult = result
                                   Next
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub SaveAllWritesEachItemsPlotUnlessCancelled()
        Dim plots As Form2 = PlotsOfMisfittingItem()
        plots.NumericUpDown1.Value = 3
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        plots.FolderBrowserDialog1.SelectedPath = folder

        Answer(DialogResult.Cancel)
        plots.Button3.PerformClick()
        Assert.Empty(IO.Directory.GetFiles(folder))

        Answer(DialogResult.OK)
        plots.Button3.PerformClick()
        ' After every item is saved, the window must still show the item selected before the save.
        Dim shown As Decimal = plots.NumericUpDown1.Value
        plots.Close()
        Assert.Equal(3D, shown)
        Dim gifs = Enumerable.Range(1, 4).Select(Function(i) IO.File.ReadAllBytes(IO.Path.Combine(folder, "Item" & i & ".gif"))).ToList()
        ' Comparing Base64 text counts byte-identical files once, so 4 means each item's image
        ' differs.
        Assert.Equal(4, gifs.Select(Function(g) Convert.ToBase64String(g)).Distinct().Count())
        Using bm As New Bitmap(IO.Path.Combine(folder, "Item1.gif"))
            Assert.Equal(plots.PictureBox1.Size, bm.Size)
            ' A pixel just inside the bottom-right corner is checked, away from the drawn content.
            Assert.True(bm.GetPixel(bm.Width - 2, bm.Height - 2).GetBrightness() > 0.9, "a white background")
        End Using
    End Sub

End Class
