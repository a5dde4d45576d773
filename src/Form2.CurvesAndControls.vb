Partial Public Class Form2

    'This form allows the user to display targeted item, test, or task curve and 
    'item curves on the plots, and pcm curves for a dichotomous item.
    'In the form designer, the mouse click event of Picturebox1 is handled by PictureBox1_Click
    'which calls  PictureBox1.Invalidate() to cause the picturebox Paint method to fire.

    'And four radio buttons on the form designer are 'handled by their checkchanged events which fire 
    'RadioButton4_CheckedChanged, etc.

    'curveTop and curveLeft are related to the scale of the picturebox, used for resizing.
    Private curveTop, curveLeft, bottomSpace, rightSpace As Integer

    'Tops of the y axes of the fit and PDF plots, set from Form1's maxima before each drawing.
    Private maxYitemFit, maxYscoreFit As Integer
    Private maxYPDF As Single

    'The font family of the legend text.
    Private fontFamily As New FontFamily("Arial")

    'currentItem is the item which is being accessed
    Private currentItem As Integer

    'For GRM and MGRM models only, the category so far for which the
    'thresholds are being shown.
    Private currentCate As Integer


    'This function finds the powers to be plotted for the given test characteristic
    'curve as theta varies from -4 to 4.
    Public Function plotPCM() As Object

        Dim i As Integer
        Dim k As Single
        Dim a, denom As Single
        Dim b(), p(99), nm(99), num(99) As Single
        Dim Pk(,) As Single
        Dim points() As PointF
        i = -1
        ' Rows 0 to cate-1 hold category probabilities. Row cate accumulates the expected score,
        ' which starts at 0 from this ReDim and is then divided by the top category index cate-1.
        ' For example, an expected score of 1.5 with categories 0 to 3 gives 0.5.
        ReDim Pk(Form1.cate(currentItem), 80)
        a = Form1.a(currentItem)
        ' b, p, nm and num have 100 slots, and b is filled up to index cate, so an item can have
        ' at most 99 categories.
        ReDim b(99)

        For cat = 0 To Form1.cate(currentItem)
            b(cat) = Form1.d(currentItem, cat)
        Next

        ' Pk has columns 0 to 80, one per 0.1 step from -4 to 4. The plotting loop below steps the
        ' same way, so column i and points(i) refer to the same theta.
        For k = -4 To 4 Step 0.1
            i = i + 1
            denom = 0
            b(0) = 0
            For cat = 0 To Form1.cate(currentItem) - 1
                If (cat = 0) Then
                    p(cat) = 1
                    nm(cat) = 0
                Else
                    p(cat) = 1 / (1 + Math.Exp(-Form1.scalingD * a * (k - b(cat))))
                    nm(cat) = Form1.scalingD * a * (k - b(cat)) + nm(cat - 1)
                End If
                num(cat) = Math.Exp(nm(cat))
                denom = denom + num(cat)
            Next

            'Expected score on item by cat.
            'Probability of attained thresholds for item by cat.
            For cat = 0 To Form1.cate(currentItem) - 1
                ' Each category's probability is exp(nm(cat)) over the sum across categories. nm
                ' is the running sum of D*a*(theta - b), with nm(0) = 0, so category 0 contributes
                ' exp(0) = 1 and each column sums to 1.
                Pk(cat, i) = num(cat) / denom
                'Probability item response less than or equal to category.
                Pk(Form1.cate(currentItem), i) += Pk(cat, i) * cat
            Next
            'Expected score on item by cat.
            'Probability item response greater than category.
            Pk(Form1.cate(currentItem), i) = Pk(Form1.cate(currentItem), i) / (Form1.cate(currentItem) - 1)
        Next

        ReDim points(80)
        i = -1
        For t As Single = -4 To 4 Step 0.1
            i = i + 1
            points(i) = New System.Drawing.PointF(theta2Curve(t), prob2Curve(Pk(currentCate, i)))
        Next

        Return points

    End Function

    'This function finds the powers to be plotted for the given test characteristic
    'curve as theta varies from -4 to 4.
    Public Function plotGRM() As Object

        Dim i As Integer
        Dim k As Single
        Dim a, denom As Single
        Dim b(), p(99), nm(99), num(99) As Single
        Dim Pk(,) As Single
        Dim points() As PointF
        i = -1
        ' As in plotPCM, row cate accumulates the expected score from 0 and is scaled by cate-1
        ' into the 0 to 1 range.
        ReDim Pk(Form1.cate(currentItem), 80)
        a = Form1.a(currentItem)
        ReDim b(99)

        For cat = 0 To Form1.cate(currentItem)
            b(cat) = Form1.d(currentItem, cat)
        Next

        For k = -4 To 4 Step 0.1
            i = i + 1
            denom = 0
            b(0) = 0
            For cat = 0 To Form1.cate(currentItem) - 1
                If cat = 0 Then
                    p(cat) = 1
                Else
                    p(cat) = 1 / (1 + Math.Exp(-Form1.scalingD * a * (k - b(cat))))
                    ' p(cat) is the chance of reaching at least category cat, with p(0) = 1, so
                    ' category cat-1 gets p(cat-1) - p(cat). For example, 1, 0.7, 0.2 gives 0.3
                    ' and 0.5.
                    Pk(cat - 1, i) = p(cat - 1) - p(cat)
                End If
                If cat = Form1.cate(currentItem) - 1 Then
                    ' The top category has nothing above it, so it keeps its cumulative
                    ' probability unchanged, 0.2 in the example above.
                    Pk(cat, i) = p(cat)
                End If
            Next
            'Expected score on item by cat.
            'Probability item response greater than or equal category.
            For cat = 0 To Form1.cate(currentItem) - 1
                'Probability item response less than or equal to category.
                Pk(Form1.cate(currentItem), i) += Pk(cat, i) * cat
            Next
            'Expected score on item by cat.
            'Probability item response greater than category.
            Pk(Form1.cate(currentItem), i) = Pk(Form1.cate(currentItem), i) / (Form1.cate(currentItem) - 1)
        Next

        ReDim points(80)
        i = -1
        For t As Single = -4 To 4 Step 0.1
            i = i + 1
            points(i) = New System.Drawing.PointF(theta2Curve(t), prob2Curve(Pk(currentCate, i)))
        Next

        Return points

    End Function

    'This function finds the powers to be plotted for the given test characteristic
    'curve as theta varies from -4 to 4.
    Public Function PlotNRM() As Object

        Dim i As Integer
        Dim k As Single
        Dim a(), b(), p(99), nm(99), num(99) As Single
        Dim Pk(,) As Single
        Dim points() As PointF
        i = -1
        ReDim Pk(Form1.cate(currentItem), 80)
        ReDim a(99)
        ReDim b(99)

        For cat = 0 To Form1.cate(currentItem)
            a(cat) = Form1.NRM_a(currentItem, cat)
            b(cat) = Form1.d(currentItem, cat)
        Next

        Dim NRMdenom(80) As Single

        For k = -4 To 4 Step 0.1
            i = i + 1
            b(0) = 0
            For cat = 1 To Form1.cate(currentItem)
                ' Categories are stored from index 1, so row 0 stays unused and the plot reads
                ' currentCate + 1.
                Pk(cat, i) = Math.Exp(b(cat) + a(cat) * k)
                ' NRMdenom(i) starts at 0 from its Dim and sums the exponentials for this theta
                ' column, so after the division below each column sums to 1.
                NRMdenom(i) = NRMdenom(i) + Pk(cat, i)
            Next
            For cat = 1 To Form1.cate(currentItem)
                Pk(cat, i) = Pk(cat, i) / NRMdenom(i)
            Next
        Next

        ReDim points(80)
        i = -1
        For t As Single = -4 To 4 Step 0.1
            i = i + 1
            points(i) = New System.Drawing.PointF(theta2Curve(t), prob2Curve(Pk(currentCate + 1, i)))
        Next

        Return points

    End Function


    'This function finds the powers to be plotted for the given test characteristic
    'curve as theta varies from -4 to 4.
    Public Function plot3PLM(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal D As Single) As Object

        Dim i As Integer
        Dim pro As Single
        Dim points(80) As PointF
        i = -1
        For k As Single = -4 To 4 Step 0.1
            i = i + 1
            ' c is the lower asymptote. At theta = b the value is c + (1 - c)/2, so c = 0.2 gives
            ' 0.6.
            pro = c + (1 - c) * ((Math.Exp(D * a * (k - b))) / (1.0# + Math.Exp(D * a * (k - b))))
            points(i) = New System.Drawing.PointF(theta2Curve(k), prob2Curve(pro))
        Next
        Return points

    End Function

    'This function takes a standard error value and turns it into 
    'the scaled value for the y-coordinate of the location in the plot window.
    Public Function sr2Curve(ByVal sr As Single) As Object

        Dim x As Integer

        ' Values from 5 down to -5 map to 0 through 400. Anything outside that range lands outside
        ' the plot area.
        x = 400 * (((-sr + 5) / 10))
        x = resizeH(x)
        Return x

    End Function

    'This function takes a probability value and turns it into 
    'the scaled value for the y-coordinate of the location in the plot window.
    Public Function prob2Curve(ByVal prob As Single) As Object

        Dim x As Integer

        ' Screen y grows downward, so probability 1 maps to 0 (top) and probability 0 maps to 400
        ' (bottom) of the 400-unit base height.
        x = 400 * (1 - prob)
        x = resizeH(x)
        Return x

    End Function

    'This function takes a free value and turns it into 
    'the scaled value for the y-coordinate of the location in the plot window.
    'setting a maximum for y values and a minimum of 0 (to prevent the curve from
    'going off the picturebox in Paint method). Also, used to take the different
    'info values found in form1 and scale them so that they will be a even tick ticks
    'on the y axis.
    Public Function free2Curve(ByVal maxY As Single, ByVal oy As Single) As Object

        Dim x As Integer

        ' oy = maxY maps to the top (0) and oy = 0 maps to the bottom (400).
        x = 400 - 400 * (oy / maxY)
        x = resizeH(x)
        Return x

    End Function

    'This function takes an ability estimate and turns it into 
    'the scaled value for the x-coordinate of the location in the plot window.
    Public Function theta2Curve(ByVal theta As Single) As Object

        Dim x As Integer

        ' Theta -4 to 4 maps onto a 600-unit base width, so theta 0 gives 300 before resizeW.
        x = 600 * (theta + 4) / 8
        x = resizeW(x)
        Return x

    End Function

    'This function takes an item number and turns it into 
    'the scaled value for the x-coordinate of the location in the plot window.
    Public Function item2Curve(ByVal item As Single) As Object

        Dim x As Integer

        x = 600 * item / Form1.numItems
        x = resizeW(x)

        Return x

    End Function

    'This function takes a score number and turns it into 
    'the scaled value for the x-coordinate of the location in the plot window.
    Public Function score2Curve(ByVal score As Single) As Object

        Dim x As Integer

        x = 600 * score / Form1.maxScore
        x = resizeW(x)

        Return x

    End Function

    'This function takes an interval number and turns it into 
    'the scaled value for the x-coordinate of the location in the plot window.
    Public Function interval2Curve(ByVal interval As Single) As Object

        Dim x As Integer

        x = 600 * interval / Form1.numIntervals
        x = resizeW(x)

        Return x

    End Function

    'This function takes an scaled value for the y-coordinate of a location in the plot window,
    'and based on the current height of the picturebox, adjusts for positioing of the location.
    Public Function resizeH(ByVal original As Integer) As Object

        Dim curHeight As Integer
        Dim yCoord As Integer

        curHeight = PictureBox1.Height
        ' Maps the 0 to 400 base range onto the space between curveTop and the bottom margin. The
        ' conversion to Integer rounds to whole pixels.
        yCoord = curveTop + original * (curHeight - curveTop - bottomSpace) / 400

        Return yCoord

    End Function

    'This function takes an scaled value for the x-coordinate of a location in the plot window,
    'and based on the current height of the picturebox, adjusts for positioing of the location.
    Public Function resizeW(ByVal original As Integer) As Object

        Dim curWidth As Integer
        Dim xCoord As Integer

        curWidth = PictureBox1.Width
        ' For example, base 300 with width 700, curveLeft 50 and rightSpace 50 gives 50 + 300 *
        ' 600 / 600 = 350.
        xCoord = curveLeft + original * (curWidth - curveLeft - rightSpace) / 600

        Return xCoord

    End Function

    'Finds an optimal interval width for the axes, with the positive width of the axis length
    '('maximum' variable) as argument.
    Public Function OptInterval(ByVal max As Single) As Object

        Dim b As String
        Dim interval As Single

        'a will be the number of intervals.
        Dim a As Integer = max / 10
        'Just in case.
        If (a < 1) Then
            ' A max below 5 rounds a to 0 or less. Clamping gives an interval of 1 and keeps the
            ' first character of b a digit.
            a = 1
        End If

        ' The conversion of max/10 to Integer rounds. For example, max 350 gives a = 35; "35" has
        ' leading digit 3 and length 2, so the interval is 3 * 10 = 30. max 1234 gives 100.
        b = a
        'What we want will be the most significant digit of the string of 'a', times 10**(string length -1)
        interval = CSng(b.Substring(0, 1)) * (10 ^ (b.Length - 1))

        Return interval

    End Function

    'Determines the distance of the left margin of a string (either label on x-axis, or 
    'the Title at top of plot) so that the middle of the string will be at the midpoint of 
    'the Picturebox's width.
    Public Function Center(ByVal str) As Object
        Dim x As Integer
        Dim w As Integer
        Dim length As Integer

        ' str has no declared type, so length is resolved at run time on whatever object is
        ' passed.
        length = str.length
        w = 8
        'This formula simply adjusts the distance so that any string of the same length
        'appears at the same distance from the scale's left end.
        x = ((PictureBox1.Width + 2.2) / 2.1) - ((length - w) * 2.5)
        Return x
    End Function

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        PictureBox1.Invalidate()
    End Sub

    'This sets the field currentItem to be the item number currently showing in the 
    'numericupdown.
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' NumericUpDown1.Value is used directly as an index into Form1's per-item arrays, so its
        ' range must stay within them.
        currentItem = NumericUpDown1.Value
        If Form1.model(currentItem).ToUpper = "3PLM" Then
            Label2.Enabled = False
            NumericUpDown2.Enabled = False
            ' A 3PLM item has a single curve, so the category range is pinned to 1. plot3PLM does
            ' not read currentCate.
            NumericUpDown2.Minimum = 1
            NumericUpDown2.Maximum = 1
        Else
            If CheckBox2.Checked = True Then
                NumericUpDown2.Enabled = False
            Else
                Label2.Enabled = True
                NumericUpDown2.Enabled = True
                currentCate = NumericUpDown2.Value
            End If
            ' Changing the range clamps NumericUpDown2.Value into it, which raises its
            ' ValueChanged and so refreshes currentCate even while the control is disabled.
            NumericUpDown2.Maximum = Form1.cate(currentItem) - 1
            NumericUpDown2.Minimum = 0
        End If

        PictureBox1.Invalidate()
    End Sub

    'This sets the field currentCate to be the category currently showing in the 
    'numericupdown, if we are looking at a model other than 3PLM.
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        currentCate = NumericUpDown2.Value
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button being cleared and for the one being set, so this
    ''' runs on either transition.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False
        ComboBox4.Enabled = False

        NumericUpDown1.Enabled = True
        NumericUpDown2.Enabled = True

        ' The item and category limits are re-read here because the numeric controls may have
        ' changed while another view was active.
        currentItem = NumericUpDown1.Value
        If Form1.model(currentItem).ToUpper <> "3PLM" Then
            Label2.Enabled = True
            NumericUpDown2.Enabled = True
            NumericUpDown2.Maximum = Form1.cate(currentItem) - 1
            NumericUpDown2.Minimum = 0
        Else
            Label2.Enabled = False
            NumericUpDown2.Enabled = False
            NumericUpDown2.Minimum = 1
            NumericUpDown2.Maximum = 1
        End If

        If CheckBox2.Checked = True Then
            NumericUpDown2.Enabled = False
        Else
            NumericUpDown2.Enabled = True
            If CheckBox2.Checked = False Then
                currentCate = NumericUpDown2.Value
            Else
                currentCate = Form1.cate(currentItem)
            End If
        End If

        PictureBox1.Invalidate()

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False
        ComboBox4.Enabled = False

        NumericUpDown1.Enabled = True
        NumericUpDown2.Enabled = True

        currentItem = NumericUpDown1.Value

        If Form1.model(currentItem).ToUpper <> "3PLM" Then
            Label2.Enabled = True
            NumericUpDown2.Enabled = True
            NumericUpDown2.Maximum = Form1.cate(currentItem) - 1
            NumericUpDown2.Minimum = 0
        Else
            Label2.Enabled = False
            NumericUpDown2.Enabled = False
            NumericUpDown2.Minimum = 1
            NumericUpDown2.Maximum = 1
        End If


        If CheckBox2.Checked = True Then
            NumericUpDown2.Enabled = False
        Else
            NumericUpDown2.Enabled = True
            If CheckBox2.Checked = False Then
                currentCate = NumericUpDown2.Value
            Else
                currentCate = Form1.cate(currentItem)
            End If
        End If

        PictureBox1.Invalidate()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged

        ComboBox1.Enabled = True
        ComboBox2.Enabled = False
        ComboBox3.Enabled = True
        ComboBox4.Enabled = True
        NumericUpDown1.Enabled = False
        NumericUpDown2.Enabled = False

        PictureBox1.Invalidate()

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        PictureBox1.Invalidate()

    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged

        ComboBox1.Enabled = False
        ComboBox2.Enabled = True
        ComboBox3.Enabled = False
        ComboBox4.Enabled = True
        NumericUpDown1.Enabled = False
        NumericUpDown2.Enabled = False
        PictureBox1.Invalidate()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged

        PictureBox1.Invalidate()

    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged

        PictureBox1.Invalidate()

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        PictureBox1.Invalidate()

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        PictureBox1.Invalidate()

    End Sub

End Class
