''' <summary>
''' Reads an item parameter file and a response file, computes standardized residuals of the
''' observed responses and of one replicate simulated from the model, and writes fit tables,
''' residual distributions and a settings file beside the response file. Button3_Click runs
''' RunAnalysis, which checks both files line by line before assigning any Shared field, then calls
''' ReadParameters, sets the settings, and runs Compute and WriteResults. Compute calls Residuals
''' once for the observed data and once for the simulated data. Probabilities and IntervalOf read
''' scalingD, numIntervals and the item arrays, so those must be set before Compute runs. Item
''' arrays are indexed from 1; interval indexes run from 0 in z, cb and sr but from 1 in scoreFit.
''' </summary>
Public Class Form1

    'What Form2 plots: the item parameters, the residuals per item, category and ability interval,
    'their distributions, the fit statistics and the score distributions. They are Shared, so
    'Form2's Form1.x, Form1's own code and the tests reach the same values.
    Public Shared numItems, maxScore, numIntervals, lowInterval, highInterval As Integer
    Public Shared maxItemFit, maxScoreFit, maxAb, maxPDF, scalingD As Single
    Public Shared path, filenameWithoutExtension, programLocation As String
    Public Shared model() As String
    Public Shared cate(), numExaminees() As Integer
    Public Shared a(), b(), c(), distXaxis(), distXaxisCDF(), distXaxisPDF() As Single
    Public Shared d(,), NRM_a(,), cb(,,,,), sr(,,,), dist(,,,), abDist(,,), itemFit(,), scoreFit(,) As Single

    'Numbers in the files are read and written with a decimal point, whatever the culture.
    Private Shared ReadOnly inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then TextBox1.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then TextBox2.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim message As String = RunAnalysis(TextBox1.Text, TextBox2.Text, CInt(NumericUpDown1.Value), Single.Parse(ComboBox1.Text, inv))
        ' Form2 opens only when the message is empty; after a failed read the Shared results of
        ' any earlier run stay as they were.
        If message <> "" Then
            MsgBox(message)
            Return
        End If
        Dim plots As New Form2()
        plots.Show()
    End Sub

    ''' <summary>
    ''' Reads the item parameter and response files, computes everything Form2 plots and writes the
    ''' result files beside the response file. Returns "" or the message telling what could not be
    ''' read, in which case nothing is changed.
    ''' </summary>
    Public Shared Function RunAnalysis(ByVal parameterFile As String, ByVal responseFile As String, ByVal intervals As Integer, ByVal D As Single) As String
        If parameterFile.Trim = "" OrElse Not IO.File.Exists(parameterFile) Then Return "The item parameter file is missing."
        If responseFile.Trim = "" OrElse Not IO.File.Exists(responseFile) Then Return "The response file is missing."

        Dim items As New List(Of String())
        Dim lines() As String = IO.File.ReadAllLines(parameterFile)
        ' n counts from 1 and blank lines are skipped but still counted, so messages give the line
        ' number as an editor shows it.
        For n As Integer = 1 To lines.Length
            Dim f() As String = Fields(lines(n - 1))
            If f.Length = 0 Then Continue For
            If Not ParametersFit(f) Then Return "Cannot read line " & n & " of " & parameterFile
            items.Add(f)
        Next
        If items.Count = 0 Then Return "No items in " & parameterFile

        Dim thetas As New List(Of Single)
        Dim responses As New List(Of Integer())
        lines = IO.File.ReadAllLines(responseFile)
        For n As Integer = 1 To lines.Length
            Dim f() As String = Fields(lines(n - 1))
            If f.Length = 0 Then Continue For
            ' Index 0 is left unused so that y(j) lines up with item j in the 1-based item arrays.
            Dim y(items.Count) As Integer
            ' A line must hold a theta followed by exactly one field per item; when ok is already
            ' False the loop below exits at once.
            Dim ok As Boolean = f.Length = items.Count + 1 AndAlso Number(f(0))
            For j As Integer = 1 To items.Count
                If Not ok Then Exit For
                y(j) = -1
                ' A "." stays -1 (missing); otherwise the value must be a category from 0 to
                ' cate-1, so an item with 3 categories accepts "2" but rejects "3".
                If f(j) <> "." Then ok = Integer.TryParse(f(j), y(j)) AndAlso y(j) >= 0 AndAlso y(j) < CInt(items(j - 1)(1))
            Next
            If Not ok Then Return "Cannot read line " & n & " of " & responseFile
            ' This parse cannot fail, because Number already accepted f(0) with the same style and
            ' culture.
            thetas.Add(Single.Parse(f(0), Globalization.NumberStyles.Float, inv))
            responses.Add(y)
        Next
        If thetas.Count = 0 Then Return "No examinees in " & responseFile

        ' Shared state is first assigned here, after both files have been read completely.
        ReadParameters(items)
        scalingD = D
        numIntervals = intervals
        lowInterval = 1
        highInterval = numIntervals
        ' The trailing separator is included, and WriteResults combines this folder with
        ' filenameWithoutExtension to name every output file.
        path = IO.Path.GetDirectoryName(IO.Path.GetFullPath(responseFile)) & IO.Path.DirectorySeparatorChar
        filenameWithoutExtension = IO.Path.GetFileNameWithoutExtension(responseFile)
        programLocation = My.Application.Info.DirectoryPath

        Compute(thetas.ToArray(), responses.ToArray())
        WriteResults(parameterFile, responseFile)
        Return ""
    End Function

    'The blank-separated fields of a line; none for a blank line.
    Private Shared Function Fields(ByVal line As String) As String()
        ' Runs of blanks or tabs count as one separator, so aligned columns split into the same
        ' fields as single-spaced ones.
        Return line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Number(ByVal field As String) As Boolean
        Dim value As Single
        ' NumberStyles.Float allows a sign, a decimal point and an exponent, but not thousands
        ' separators.
        Return Single.TryParse(field, Globalization.NumberStyles.Float, inv, value)
    End Function

    'Whether the fields of an item line are MODEL CATEGORIES PARAMETERS, with as many parameters
    'as the model takes.
    Private Shared Function ParametersFit(ByVal f() As String) As Boolean
        Dim k As Integer
        ' Field 1 is the category count, which must be an integer of at least 2.
        If f.Length < 3 OrElse Not Integer.TryParse(f(1), k) OrElse k < 2 Then Return False
        For i As Integer = 2 To f.Length - 1
            If Not Number(f(i)) Then Return False
        Next
        Select Case f(0).ToUpper
            ' 3PLM takes exactly 2 categories and the three parameters a, b and c, so 5 fields in
            ' all.
            Case "3PLM" : Return k = 2 And f.Length = 5
            ' Model, count, slope and cate-1 thresholds give cate+2 fields, e.g. 6 fields for a
            ' GRM item with 4 categories.
            Case "GRM", "PCM" : Return f.Length = k + 2
            ' NRM takes cate slopes and cate intercepts, e.g. 8 fields for 3 categories.
            Case "NRM" : Return f.Length = 2 * k + 2
        End Select
        Return False
    End Function

    'Fills the item members from item lines that ParametersFit accepts.
    Private Shared Sub ReadParameters(ByVal items As List(Of String()))
        numItems = items.Count
        ' The arrays run from 0 to numItems and slot 0 stays unused.
        ReDim model(numItems), cate(numItems), a(numItems), b(numItems), c(numItems)
        Dim maxCate As Integer = 0
        For Each f In items
            maxCate = Math.Max(maxCate, CInt(f(1)))
        Next
        ' Column 0 is never filled here; categories and thresholds go into columns 1 and up.
        ReDim d(numItems, maxCate), NRM_a(numItems, maxCate)
        For j As Integer = 1 To numItems
            Dim f() As String = items(j - 1)
            ' v is indexed like f, so v(i) is field i and v(0) and v(1) stay 0.
            Dim v(f.Length - 1) As Single
            For i As Integer = 2 To f.Length - 1
                v(i) = Single.Parse(f(i), Globalization.NumberStyles.Float, inv)
            Next
            model(j) = f(0).ToUpper
            cate(j) = CInt(f(1))
            If model(j) = "NRM" Then
                For k As Integer = 1 To cate(j)
                    ' With cate = 3, the slopes come from fields 2 to 4 and the intercepts from
                    ' fields 5 to 7, both stored in columns 1 to 3.
                    NRM_a(j, k) = v(1 + k)
                    d(j, k) = v(1 + cate(j) + k)
                Next
            Else
                a(j) = v(2)
                If model(j) = "3PLM" Then
                    b(j) = v(3)
                    c(j) = v(4)
                Else
                    For k As Integer = 1 To cate(j) - 1
                        ' The cate-1 thresholds go to d(j, 1) to d(j, cate-1).
                        d(j, k) = v(2 + k)
                    Next
                End If
            End If
        Next
    End Sub

    'The model probabilities of the categories 0 to cate-1 of item j at theta, as Form2's plot
    'functions draw them.
    Private Shared Function Probabilities(ByVal j As Integer, ByVal theta As Double) As Double()
        Dim k As Integer = cate(j)
        Dim p(k - 1) As Double
        Select Case model(j)
            Case "3PLM"
                p(1) = c(j) + (1 - c(j)) / (1 + Math.Exp(-scalingD * a(j) * (theta - b(j))))
                p(0) = 1 - p(1)
            Case "GRM"
                For cat As Integer = 0 To k - 1
                    ' upper is the chance of reaching category cat+1, 0 above the top category,
                    ' and lower the chance of reaching cat, 1 at the bottom; boundaries 0.8 and
                    ' 0.3 give 0.2, 0.5 and 0.3.
                    Dim upper As Double = If(cat = k - 1, 0, 1 / (1 + Math.Exp(-scalingD * a(j) * (theta - d(j, cat + 1)))))
                    Dim lower As Double = If(cat = 0, 1, 1 / (1 + Math.Exp(-scalingD * a(j) * (theta - d(j, cat)))))
                    p(cat) = lower - upper
                Next
            ' PCM keeps a running sum that starts at 0 for category 0; NRM uses the intercept plus
            ' slope times theta from column cat+1.
            Case Else
                Dim nm As Double = 0
                For cat As Integer = 0 To k - 1
                    If model(j) = "NRM" Then
                        nm = d(j, cat + 1) + NRM_a(j, cat + 1) * theta
                    ElseIf cat > 0 Then
                        nm += scalingD * a(j) * (theta - d(j, cat))
                    End If
                    p(cat) = Math.Exp(nm)
                Next
                ' Dividing by the sum makes the exponentials a distribution over the categories.
                Dim sum As Double = p.Sum()
                For cat As Integer = 0 To k - 1
                    p(cat) /= sum
                Next
        End Select
        Return p
    End Function

    'The ability interval of theta: numIntervals equal widths over -3 to 3, the ends taking the
    'thetas beyond them.
    Private Shared Function IntervalOf(ByVal theta As Single) As Integer
        ' With 10 intervals, theta 0.5 gives floor(5.83) = 5, theta -3.5 gives -1, clamped to 0,
        ' and theta 3 gives 10, clamped to 9.
        Dim i As Integer = CInt(Math.Floor((theta + 3) * numIntervals / 6))
        Return Math.Min(Math.Max(i, 0), numIntervals - 1)
    End Function

    'A category drawn from the model at theta with the uniform number u.
    Private Shared Function Draw(ByVal j As Integer, ByVal theta As Double, ByVal u As Double) As Integer
        Dim p() As Double = Probabilities(j, theta)
        ' u is spent on each category in turn; with p = 0.2, 0.5, 0.3 and u = 0.65, u falls to
        ' 0.45 and then to -0.05, so category 1 is returned.
        For cat As Integer = 0 To p.Length - 2
            u -= p(cat)
            If u < 0 Then Return cat
        Next
        ' The top category takes whatever is left, so a rounding shortfall in the sum still yields
        ' a valid category.
        Return p.Length - 1
    End Function

    'The category slots of item j that hold categories: the correct response in slot 0 for 3PLM,
    'the cate categories otherwise.
    Private Shared Function CategorySlots(ByVal j As Integer) As Integer
        ' Residuals also writes slot cate, the mean score, for items other than 3PLM, but that
        ' slot is not among the ones counted here.
        Return If(model(j) = "3PLM", 1, cate(j))
    End Function

    ''' <summary>
    ''' Computes the residuals of the observed responses y (-1 missing) of examinees at theta and
    ''' of one replicate simulated from the model, their distributions, the fit statistics and the
    ''' score distributions.
    ''' </summary>
    Private Shared Sub Compute(ByVal theta() As Single, ByVal y()() As Integer)
        Dim maxCate As Integer = cate.Max()
        ReDim numExaminees(numItems)
        ' The first index of cb and sr picks x (0) or y (1) values; slots run to maxCate so they
        ' include the mean-score slot.
        ReDim cb(1, numItems, maxCate, 3, numIntervals - 1), sr(1, numItems, maxCate, numIntervals - 1)
        For Each row In y
            For j As Integer = 1 To numItems
                ' These counts of non-missing responses appear only in the Examinees column of the
                ' fit table.
                If row(j) >= 0 Then numExaminees(j) += 1
            Next
        Next

        ' The fixed seed makes the simulated replicate, and so every Simulated column, the same on
        ' each run with the same input.
        Dim random As New Random(20080101)
        Dim simulated(y.Length - 1)() As Integer
        For e As Integer = 0 To y.Length - 1
            ' The clone keeps every -1, so the replicate has the same missing responses as the
            ' observed data.
            simulated(e) = CType(y(e).Clone(), Integer())
            For j As Integer = 1 To numItems
                If y(e)(j) >= 0 Then simulated(e)(j) = Draw(j, theta(e), random.NextDouble())
            Next
        Next
        ' The first index of z is 1 for observed and 2 for simulated; index 0 is not used.
        Dim z(2, numItems, maxCate, numIntervals - 1) As Single
        Residuals(theta, y, z, 1)
        Residuals(theta, simulated, z, 2)

        'Fit statistics and the distribution of the category residuals: group 1 all items, 2 the
        '3PLM items, 3 the others.
        ReDim itemFit(2, numItems), scoreFit(2, numIntervals), dist(2, 2, 3, 79)
        ' The PDF bins are centred from -3.5 to 3.5, and the CDF points run from -3.9 to 3.9 in
        ' steps of 0.1.
        ReDim distXaxisPDF(8), distXaxisCDF(79)
        For x As Integer = 1 To 8
            distXaxisPDF(x) = x - 4.5F
        Next
        For x As Integer = 1 To 79
            distXaxisCDF(x) = (x - 40) / 10.0F
        Next
        maxItemFit = 0 : maxScoreFit = 0 : maxPDF = 0
        For s As Integer = 1 To 2
            Dim groups() As List(Of Single) = {Nothing, New List(Of Single), New List(Of Single), New List(Of Single)}
            For j As Integer = 1 To numItems
                For i As Integer = 0 To numIntervals - 1
                    ' Only the category slots are counted, so the mean-score slot of polytomous
                    ' items is left out of the fit sums and the distributions.
                    For k As Integer = 0 To CategorySlots(j) - 1
                        Dim r As Single = z(s, j, k, i)
                        ' NaN marks an interval without examinees for this item.
                        If Single.IsNaN(r) Then Continue For
                        itemFit(s, j) += r * r
                        ' scoreFit is indexed from 1, so interval i goes to column i+1.
                        scoreFit(s, i + 1) += r * r
                        groups(1).Add(r)
                        groups(If(model(j) = "3PLM", 2, 3)).Add(r)
                    Next
                Next
                maxItemFit = Math.Max(maxItemFit, itemFit(s, j))
            Next
            For m As Integer = 1 To numIntervals
                maxScoreFit = Math.Max(maxScoreFit, scoreFit(s, m))
            Next
            For g As Integer = 1 To 3
                For Each r In groups(g)
                    ' floor(r)+5 is clamped to 1 to 8, so r = -0.3 falls in bin 4, centred at
                    ' -0.5, and any r of 4 or more falls in bin 8.
                    Dim bin As Integer = Math.Min(Math.Max(CInt(Math.Floor(r)) + 5, 1), 8)
                    ' Each residual adds 1/count, so the bins of a group sum to 1; an empty group
                    ' has no loop passes, so nothing is divided by zero.
                    dist(s, 1, g, bin) += 1.0F / groups(g).Count
                    For x As Integer = 1 To 79
                        If r <= distXaxisCDF(x) Then dist(s, 2, g, x) += 1.0F / groups(g).Count
                    Next
                Next
                For x As Integer = 1 To 8
                    maxPDF = Math.Max(maxPDF, dist(s, 1, g, x))
                Next
            Next
        Next

        'Observed and expected raw score distributions.
        maxScore = 0
        For j As Integer = 1 To numItems
            ' The top raw score is the sum of each item's top category, cate-1.
            maxScore += cate(j) - 1
        Next
        ReDim abDist(2, 2, maxScore), distXaxis(maxScore)
        For e As Integer = 0 To y.Length - 1
            Dim score As Integer = 0
            ' f holds the chance of each summed score and starts as score 0 with chance 1; two
            ' binary items correct with 0.7 and 0.6 give 0.12, 0.46 and 0.42.
            Dim f() As Double = {1}
            For j As Integer = 1 To numItems
                If y(e)(j) < 0 Then Continue For
                score += y(e)(j)
                Dim p() As Double = Probabilities(j, theta(e))
                Dim g(f.Length + p.Length - 2) As Double
                For x As Integer = 0 To f.Length - 1
                    For k As Integer = 0 To p.Length - 1
                        g(x + k) += f(x) * p(k)
                    Next
                Next
                f = g
            Next
            ' Observed and expected shares both skip the missing items, so each examinee adds
            ' 1/y.Length across the scores.
            abDist(1, 1, score) += 1.0F / y.Length
            For x As Integer = 0 To f.Length - 1
                abDist(2, 1, x) += CSng(f(x) / y.Length)
            Next
        Next
        maxAb = 0
        For x As Integer = 0 To maxScore
            distXaxis(x) = x
            For s As Integer = 1 To 2
                ' Second index 2 holds the running sum, the cumulative distribution for each of
                ' the two rows.
                abDist(s, 2, x) = abDist(s, 1, x) + If(x > 0, abDist(s, 2, x - 1), 0)
                maxAb = Math.Max(maxAb, abDist(s, 1, x))
            Next
        Next
    End Sub

    'The standardized residuals of responses y into z(s, item, slot, interval), NaN where the
    'interval holds no examinee. For the observed data (s = 1) also cb and sr.
    Private Shared Sub Residuals(ByVal theta() As Single, ByVal y()() As Integer, ByVal z(,,,) As Single, ByVal s As Integer)
        For j As Integer = 1 To numItems
            Dim k As Integer = cate(j)
            Dim slots As Integer = CategorySlots(j)
            Dim n(numIntervals - 1), thetaSum(numIntervals - 1), variance(numIntervals - 1) As Double
            ' Rows 0 to k-1 hold category slots and row k holds the item score scaled by k-1 into
            ' 0 to 1.
            Dim observed(k, numIntervals - 1), expected(k, numIntervals - 1) As Double
            For e As Integer = 0 To y.Length - 1
                Dim r As Integer = y(e)(j)
                If r < 0 Then Continue For
                Dim i As Integer = IntervalOf(theta(e))
                Dim p() As Double = Probabilities(j, theta(e))
                n(i) += 1
                thetaSum(i) += theta(e)
                For slot As Integer = 0 To slots - 1
                    ' The single slot of a 3PLM item compares a correct response with p(1).
                    Dim cat As Integer = If(slots = 1, 1, slot)
                    If r = cat Then observed(slot, i) += 1
                    expected(slot, i) += p(cat)
                Next
                If slots > 1 Then
                    Dim mean As Double = 0, square As Double = 0
                    For cat As Integer = 0 To k - 1
                        mean += cat * p(cat)
                        square += cat * cat * p(cat)
                    Next
                    observed(k, i) += r / (k - 1)
                    expected(k, i) += mean / (k - 1)
                    ' The model variance of the item score is summed per examinee and used for the
                    ' standard error of the mean-score slot.
                    variance(i) += square - mean * mean
                End If
            Next

            For i As Integer = 0 To numIntervals - 1
                For slot As Integer = 0 To k
                    z(s, j, slot, i) = Single.NaN
                    ' A 3PLM item has only slot 0, so its slots 1 to k stay NaN.
                    If n(i) = 0 OrElse (slot >= slots And slots = 1) Then Continue For
                    Dim o As Double = observed(slot, i) / n(i)
                    Dim ex As Double = expected(slot, i) / n(i)
                    ' The standard error of a proportion; ex = 0.5 with n = 25 gives 0.1, so an
                    ' observed 0.7 yields a residual of 2.
                    Dim se As Double = Math.Sqrt(ex * (1 - ex) / n(i))
                    ' The mean-score slot uses the square root of the summed variance over n,
                    ' scaled by k-1 like its observed and expected values.
                    If slot = k Then se = Math.Sqrt(variance(i) / n(i) / n(i)) / (k - 1)
                    ' A zero standard error gives a residual of 0 in place of a division by zero.
                    z(s, j, slot, i) = CSng(If(se = 0, 0, (o - ex) / se))
                    ' The simulated replicate fills only z; cb and sr hold the observed data
                    ' alone.
                    If s = 2 Then Continue For
                    ' x is the mean theta of the interval; y is the observed share with a band two
                    ' standard errors either side.
                    cb(0, j, slot, 0, i) = CSng(thetaSum(i) / n(i))
                    cb(1, j, slot, 1, i) = CSng(o)
                    cb(1, j, slot, 2, i) = CSng(o - 2 * se)
                    cb(1, j, slot, 3, i) = CSng(o + 2 * se)
                    sr(0, j, slot, i) = cb(0, j, slot, 0, i)
                    sr(1, j, slot, i) = z(s, j, slot, i)
                    'With categories aggregated, Form2 reads a 3PLM item's residuals from slot 1.
                    If slots = 1 Then
                        sr(0, j, 1, i) = sr(0, j, 0, i)
                        sr(1, j, 1, i) = sr(1, j, 0, i)
                    End If
                Next
            Next
        Next
    End Sub

    'Writes the fit tables, the residual distributions and the settings for the RISE program
    'beside the response file.
    Private Shared Sub WriteResults(ByVal parameterFile As String, ByVal responseFile As String)
        ' Every output file name is this base plus a fixed suffix.
        Dim base As String = IO.Path.Combine(path, filenameWithoutExtension)
        Dim out As New Text.StringBuilder()
        out.AppendLine("Item fit: sum of the squared standardized residuals over the ability intervals")
        out.AppendLine(" Item  Model  Examinees    Observed   Simulated")
        For j As Integer = 1 To numItems
            out.AppendLine(String.Format(inv, "{0,5}  {1,-5}  {2,9}  {3,10:0.000}  {4,10:0.000}", j, model(j), numExaminees(j), itemFit(1, j), itemFit(2, j)))
        Next
        out.AppendLine()
        out.AppendLine("Score fit: sum of the squared standardized residuals over the items")
        out.AppendLine(" Interval  Theta range         Observed   Simulated")
        For m As Integer = 1 To numIntervals
            ' With 10 intervals, interval 1 covers -3.00 to -2.40.
            out.AppendLine(String.Format(inv, "{0,9}  {1,6:0.00} to {2,6:0.00}  {3,10:0.000}  {4,10:0.000}", m, -3 + 6 * (m - 1) / numIntervals, -3 + 6 * m / numIntervals, scoreFit(1, m), scoreFit(2, m)))
        Next
        IO.File.WriteAllText(base & "_RP_fit.out", out.ToString())

        ' kind matches the second index of dist: 1 for the binned shares, 2 for the cumulative
        ' shares.
        For Each kind In {1, 2}
            out.Clear()
            out.AppendLine(If(kind = 1, "Relative frequency of the standardized residuals in unit bins, by bin centre",
                              "Share of the standardized residuals at or below each point"))
            out.AppendLine(If(kind = 1, "Centre", " Point") & "   All:Obs   All:Sim  Dich:Obs  Dich:Sim  Poly:Obs  Poly:Sim")
            For x As Integer = 1 To If(kind = 1, 8, 79)
                out.Append(String.Format(inv, "{0,6:0.0}", If(kind = 1, distXaxisPDF(x), distXaxisCDF(x))))
                For g As Integer = 1 To 3
                    ' Groups 1 to 3 are all items, 3PLM items and the rest, each with observed
                    ' then simulated columns.
                    out.Append(String.Format(inv, "{0,10:0.0000}{1,10:0.0000}", dist(1, kind, g, x), dist(2, kind, g, x)))
                Next
                out.AppendLine()
            Next
            IO.File.WriteAllText(base & If(kind = 1, "_RP_sr_pdf.out", "_RP_sr_cdf.out"), out.ToString())
        Next

        ' The settings file holds four lines: both full input paths, the interval count and D
        ' written with a decimal point.
        IO.File.WriteAllLines(base & "_RP.inp", {IO.Path.GetFullPath(parameterFile), IO.Path.GetFullPath(responseFile), CStr(numIntervals), scalingD.ToString(inv)})
    End Sub

End Class
