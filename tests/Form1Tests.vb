<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests

    'Writes the item parameter and response files into a new folder and returns their paths.
    Private Shared Function Files(ByVal items As String, ByVal responses As String) As String()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Dim names() As String = {IO.Path.Combine(folder, "items.txt"), IO.Path.Combine(folder, "answers.txt")}
        IO.File.WriteAllText(names(0), items)
        IO.File.WriteAllText(names(1), responses)
        Return names
    End Function

    <Fact>
    Public Sub RunComputesHandWorkedValuesWritesFilesAndOpensForm2()
        ' D = 1 and theta 0: item 1 has P = 0.5, item 2 has P = 0.75. All four examinees fall in
        ' the upper of two intervals.
        Dim f() As String = Files("3PLM 2 1 0 0" & vbLf & "3PLM 2 1 0 0.5" & vbLf,
                                  "0 1 1" & vbLf & "0 1 1" & vbLf & "0 1 0" & vbLf & "0 0 0" & vbLf)
        Dim main As New Form1()
        main.Show()
        main.TextBox1.Text = f(0)
        main.TextBox2.Text = f(1)
        main.NumericUpDown1.Value = 2
        main.ComboBox1.SelectedIndex = 1
        main.Button3.PerformClick()
        Dim opened As Boolean = Application.OpenForms.OfType(Of Form2)().Any()
        For Each plots In Application.OpenForms.OfType(Of Form2)().ToList()
            plots.Close()
        Next
        main.Close()
        Assert.True(opened)

        ' Item 1: O = 0.75, E = 0.5, SE = sqrt(0.25 / 4) = 0.25, z = 1.
        Assert.Equal(4, Form1.numExaminees(1))
        Assert.Equal(0.75F, Form1.cb(1, 1, 0, 1, 1), 4)
        Assert.Equal(0.25F, Form1.cb(1, 1, 0, 2, 1), 4)
        Assert.Equal(1.25F, Form1.cb(1, 1, 0, 3, 1), 4)
        Assert.Equal(1.0F, Form1.sr(1, 1, 0, 1), 4)
        Assert.Equal(0.0F, Form1.cb(1, 1, 0, 1, 0))
        ' Item 2: O = 0.5, E = 0.75, SE = sqrt(0.1875 / 4), z = -2 / sqrt(3).
        Assert.Equal(-1.1547F, Form1.sr(1, 2, 0, 1), 3)
        Assert.Equal(1.0F, Form1.itemFit(1, 1), 4)
        Assert.Equal(1.3333F, Form1.itemFit(1, 2), 3)
        Assert.Equal(0.0F, Form1.scoreFit(1, 1))
        Assert.Equal(2.3333F, Form1.scoreFit(1, 2), 3)
        ' Raw scores 2, 2, 1, 0; expected 0.5 * 0.25, 0.5 * 0.25 + 0.5 * 0.75, 0.5 * 0.75.
        Assert.Equal(2, Form1.maxScore)
        Assert.Equal({0.25F, 0.25F, 0.5F}, {Form1.abDist(1, 1, 0), Form1.abDist(1, 1, 1), Form1.abDist(1, 1, 2)})
        Assert.Equal(0.125F, Form1.abDist(2, 1, 0), 4)
        Assert.Equal(0.5F, Form1.abDist(2, 1, 1), 4)
        Assert.Equal(0.625F, Form1.abDist(2, 2, 1), 4)
        Assert.Equal(0.5F, Form1.maxAb, 4)

        Assert.True(IO.File.Exists(Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_fit.out"))
        Assert.True(IO.File.Exists(Form1.path + "\" + Form1.filenameWithoutExtension + "_RP_sr_cdf.out"))
        Assert.Equal({f(0), f(1), "2", "1"}, IO.File.ReadAllLines(Form1.path + "\" + Form1.filenameWithoutExtension + "_RP.inp"))
    End Sub

    <Fact>
    Public Sub MissingFilesAndUnreadableLinesAreReportedAndChangeNothing()
        Dim good() As String = Files("3PLM 2 1 0 0" & vbLf, "0.5 1" & vbLf)
        Assert.Equal("", Form1.RunAnalysis(good(0), good(1), 2, 1))
        Assert.Equal("The item parameter file is missing.", Form1.RunAnalysis(" ", good(1), 2, 1))
        Assert.Equal("The response file is missing.", Form1.RunAnalysis(good(0), good(1) & ".none", 2, 1))

        ' Blank lines count in the line numbers but are skipped.
        Dim badItem() As String = Files("PCM 3 1 0 1" & vbLf & vbLf & "3PLM 2 1 0 0" & vbLf & "GRM 3 1 x 1" & vbLf, "")
        Assert.Equal("Cannot read line 4 of " & badItem(0), Form1.RunAnalysis(badItem(0), good(1), 2, 1))
        Dim badModel() As String = Files("2PLM 2 1 0" & vbLf, "")
        Assert.Equal("Cannot read line 1 of " & badModel(0), Form1.RunAnalysis(badModel(0), good(1), 2, 1))
        ' A category above cate - 1, and a line with too few responses.
        Dim badAnswer() As String = Files("PCM 3 1 0 1" & vbLf, "0 2" & vbLf & "0 ." & vbLf & "1 3" & vbLf)
        Assert.Equal("Cannot read line 3 of " & badAnswer(1), Form1.RunAnalysis(badAnswer(0), badAnswer(1), 2, 1))
        Dim shortLine() As String = Files("PCM 3 1 0 1" & vbLf & "PCM 3 1 0 1" & vbLf, "0 2 1" & vbLf & "0 1" & vbLf)
        Assert.Equal("Cannot read line 2 of " & shortLine(1), Form1.RunAnalysis(shortLine(0), shortLine(1), 2, 1))

        Assert.Equal(1, Form1.numItems)
        Assert.Equal("3PLM", Form1.model(1))
    End Sub

    <Fact>
    Public Sub PolytomousModelsAndOverallSlotUseThePlottedProbabilities()
        ' One examinee per item: theta 0 answers the GRM and PCM items, theta 1 the NRM item.
        Dim f() As String = Files("grm 3 1 -1 1" & vbLf & "PCM 3 1 -1 1" & vbLf & "NRM 3 1 0 -1 0 1 0" & vbLf,
                                  "0 1 2 ." & vbLf & "1 . . 0" & vbLf)
        Assert.Equal("", Form1.RunAnalysis(f(0), f(1), 2, 1))
        Assert.Equal("GRM", Form1.model(1))
        Assert.Equal({0, 1, 1, 1}, Form1.numExaminees)

        Dim e As Double = Math.E
        Dim grm() As Double = {1 - 1 / (1 + 1 / e), 1 / (1 + 1 / e) - 1 / (1 + e), 1 / (1 + e)}
        Dim pcm() As Double = {1 / (2 + e), e / (2 + e), 1 / (2 + e)}
        Dim nrm() As Double = {e / (2 * e + 1 / e), e / (2 * e + 1 / e), (1 / e) / (2 * e + 1 / e)}
        Dim expected()() As Double = {Nothing, grm, pcm, nrm}
        For j As Integer = 1 To 3
            For k As Integer = 0 To 2
                ' E = O - z SE, with the bar running from O - 2 SE to O + 2 SE.
                Dim se As Double = (Form1.cb(1, j, k, 3, 1) - Form1.cb(1, j, k, 2, 1)) / 4
                Assert.Equal(expected(j)(k), Form1.cb(1, j, k, 1, 1) - Form1.sr(1, j, k, 1) * se, 4)
                Assert.Equal(Math.Sqrt(expected(j)(k) * (1 - expected(j)(k))), se, 4)
            Next
        Next

        ' Overall slot of the GRM item: score 1 of 2 scaled to 0.5, expected score 1 scaled to 0.5,
        ' SE the root of the score variance 2 * 1/(1+e) over 1 examinee, scaled by 1/2.
        Assert.Equal(0.5F, Form1.cb(1, 1, 3, 1, 1), 4)
        Assert.Equal(0.0F, Form1.sr(1, 1, 3, 1), 4)
        Assert.Equal(4 * Math.Sqrt(2 / (1 + e)) / 2, Form1.cb(1, 1, 3, 3, 1) - Form1.cb(1, 1, 3, 2, 1), 4)
        ' Overall slot of the PCM item: observed 2 of 2 against expected 1 of 2, score variance
        ' 2/(2+e).
        Assert.Equal(0.5 / (Math.Sqrt(2 / (2 + e)) / 2), Form1.sr(1, 2, 3, 1), 3)
    End Sub

    <Fact>
    Public Sub ThetasBeyondTheRangeResidualsBeyondFourAndTheSimulatedReplicate()
        ' P = 1/(1+e^5) at theta -5 and 1/(1+e^-5) at theta 5: each answer gives |z| = 12.2.
        Dim f() As String = Files("3PLM 2 1 0 0" & vbLf, "-5 1" & vbLf & "5 0" & vbLf)
        Assert.Equal("", Form1.RunAnalysis(f(0), f(1), 4, 1))
        Assert.Equal(-5.0F, Form1.cb(0, 1, 0, 0, 0))
        Assert.Equal(5.0F, Form1.cb(0, 1, 0, 0, 3))
        Assert.Equal(12.18F, Form1.sr(1, 1, 0, 0), 2)
        ' With categories aggregated Form2 reads a 3PLM item's residuals from slot 1.
        Assert.Equal(Form1.sr(1, 1, 0, 0), Form1.sr(1, 1, 1, 0))
        Assert.Equal(Form1.sr(0, 1, 0, 3), Form1.sr(0, 1, 1, 3))

        For g As Integer = 1 To 2
            Assert.Equal(0.5F, Form1.dist(1, 1, g, 1), 4)
            Assert.Equal(0.5F, Form1.dist(1, 1, g, 8), 4)
            Assert.Equal(0.5F, Form1.dist(1, 2, g, 1), 4)
            Assert.Equal(0.5F, Form1.dist(1, 2, g, 79), 4)
        Next
        Assert.Equal(0.0F, Form1.dist(1, 1, 3, 1))
        Assert.Equal(-3.5F, Form1.distXaxisPDF(1))
        Assert.Equal(3.9F, Form1.distXaxisCDF(79), 4)

        ' The simulated replicate repeats from run to run.
        Dim simulated As Single = Form1.itemFit(2, 1)
        Form1.RunAnalysis(f(0), f(1), 4, 1)
        Assert.Equal(simulated, Form1.itemFit(2, 1))
    End Sub

End Class
