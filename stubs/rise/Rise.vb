' Stand-in for the external RISE program that the plot window's RISE button runs, which can't be
' had here. Given the settings file <base>_RP.inp that Form1 writes (item parameter file, response
' file, number of ability intervals, D), it computes for each item RISE, the root integrated
' squared error between the observed and model item score curves over the ability intervals, and
' its p-value by a parametric bootstrap, and writes them to <base>_RP_p_rise.out.
Module Rise

    Private ReadOnly inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private Const Replicates As Integer = 100

    Private models() As String
    Private categories() As Integer
    Private values()() As Double
    Private thetas() As Double
    Private answers()() As Integer
    Private D As Double
    Private intervals As Integer

    Function Main(ByVal args() As String) As Integer
        Dim inp As String = args(0)
        Dim settings() As String = IO.File.ReadAllLines(inp)
        intervals = CInt(settings(2))
        D = Double.Parse(settings(3), inv)

        Dim items = Records(settings(0))
        models = items.Select(Function(f) f(0).ToUpper).ToArray()
        categories = items.Select(Function(f) CInt(f(1))).ToArray()
        values = items.Select(Function(f) f.Skip(2).Select(Function(v) Double.Parse(v, inv)).ToArray()).ToArray()
        Dim people = Records(settings(1))
        thetas = people.Select(Function(f) Double.Parse(f(0), inv)).ToArray()
        answers = people.Select(Function(f) f.Skip(1).Select(Function(v) If(v = ".", -1, CInt(v))).ToArray()).ToArray()

        Dim observed() As Double = RiseOf(answers)
        Dim atLeast(models.Length - 1) As Integer
        Dim random As New Random(1234)
        For replicate As Integer = 1 To Replicates
            Dim simulated()() As Integer = answers.Select(Function(row, e) row.Select(Function(r, j) If(r < 0, -1, Draw(j, thetas(e), random.NextDouble()))).ToArray()).ToArray()
            Dim rise() As Double = RiseOf(simulated)
            For j As Integer = 0 To models.Length - 1
                If rise(j) >= observed(j) Then atLeast(j) += 1
            Next
        Next

        Dim out As New Text.StringBuilder()
        out.AppendLine("Item  Model       RISE  p-value")
        For j As Integer = 0 To models.Length - 1
            out.AppendLine(String.Format(inv, "{0,4}  {1,-5}  {2,9:0.0000}  {3,7:0.00}", j + 1, models(j), observed(j), atLeast(j) / Replicates))
        Next
        Dim name As String = IO.Path.GetFileName(inp)
        name = name.Substring(0, name.Length - "_RP.inp".Length) & "_RP_p_rise.out"
        IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetDirectoryName(inp), name), out.ToString())
        Return 0
    End Function

    'The blank-separated fields of the non-blank lines of a file.
    Private Function Records(ByVal file As String) As String()()
        Return IO.File.ReadAllLines(file).Select(Function(l) l.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(f) f.Length > 0).ToArray()
    End Function

    Private Function Logistic(ByVal x As Double) As Double
        Return 1 / (1 + Math.Exp(-x))
    End Function

    'The probabilities of the categories of item j (from 0) at theta.
    Private Function Probabilities(ByVal j As Integer, ByVal theta As Double) As Double()
        Dim v() As Double = values(j)
        Dim k As Integer = categories(j)
        Dim p(k - 1) As Double
        If models(j) = "3PLM" Then
            p(1) = v(2) + (1 - v(2)) * Logistic(D * v(0) * (theta - v(1)))
            p(0) = 1 - p(1)
        ElseIf models(j) = "GRM" Then
            Dim above As Double = 1
            For r As Integer = 0 To k - 1
                Dim below As Double = If(r = k - 1, 0, Logistic(D * v(0) * (theta - v(r + 1))))
                p(r) = above - below
                above = below
            Next
        Else
            Dim z As Double = 0
            For r As Integer = 0 To k - 1
                If models(j) = "NRM" Then
                    z = v(r) * theta + v(k + r)
                ElseIf r > 0 Then
                    z += D * v(0) * (theta - v(r))
                End If
                p(r) = Math.Exp(z)
            Next
            Dim total As Double = p.Sum()
            p = p.Select(Function(x) x / total).ToArray()
        End If
        Return p
    End Function

    Private Function Draw(ByVal j As Integer, ByVal theta As Double, ByVal u As Double) As Integer
        Dim p() As Double = Probabilities(j, theta)
        Dim r As Integer = 0
        Do While r < p.Length - 1 AndAlso u >= p(r)
            u -= p(r)
            r += 1
        Loop
        Return r
    End Function

    'RISE of each item: sqrt(sum over intervals of (n_i/n)(O_i - E_i)^2), O and E the interval's
    'mean observed and expected item score over cate - 1.
    Private Function RiseOf(ByVal y()() As Integer) As Double()
        Dim result(models.Length - 1) As Double
        For j As Integer = 0 To models.Length - 1
            Dim n(intervals - 1), o(intervals - 1), ex(intervals - 1) As Double
            For e As Integer = 0 To thetas.Length - 1
                If y(e)(j) < 0 Then Continue For
                Dim i As Integer = Math.Min(Math.Max(CInt(Math.Floor((thetas(e) + 3) * intervals / 6)), 0), intervals - 1)
                Dim p() As Double = Probabilities(j, thetas(e))
                n(i) += 1
                o(i) += y(e)(j) / (categories(j) - 1)
                ex(i) += p.Select(Function(x, r) x * r).Sum() / (categories(j) - 1)
            Next
            Dim total As Double = n.Sum()
            For i As Integer = 0 To intervals - 1
                If n(i) > 0 Then result(j) += n(i) / total * (o(i) / n(i) - ex(i) / n(i)) ^ 2
            Next
            result(j) = Math.Sqrt(result(j))
        Next
        Return result
    End Function

End Module
