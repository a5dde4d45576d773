' Redraws the chart chosen on the form onto an off-screen bitmap the size of PictureBox1, then
' offers to save that bitmap as a GIF file. The chart can be an item's fitted response curve with
' observed points, its standardized residuals, a residual or test-score distribution shown as a
' CDF curve or PDF bars, or chi-square fit by item or by score interval. RadioButton1 to
' RadioButton5 and ComboBox2 pick the chart. ComboBox1, ComboBox3 and ComboBox4 pick the item
' group, CDF or PDF, and which series to draw. The handler first sets shared fields (the maxY
' ceilings, currentCate, curveTop) that every later branch reads, then draws axes, data, legend,
' titles and the rotated y label in that order, and disposes everything it created.
Option Explicit On
Partial Public Class Form2

    ''' <summary>
    ''' Handles the save button by rebuilding the whole picture from Form1's result arrays instead
    ''' of copying PictureBox1, so the saved image depends only on the current control settings and
    ''' data. Each chart block below is guarded by its own If, not ElseIf, so any blocks whose
    ''' conditions hold are drawn onto the same bitmap.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Stays 0 unless ComboBox1 holds one of the three texts tested below, and is then used as
        ' the third index into Form1.dist.
        Dim distType As Integer
        Dim g As Graphics
        ' A new bitmap starts with transparent pixels, so the white fill on the next lines gives
        ' the saved GIF a solid background.
        Dim bm As Bitmap = New Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)
        g = Graphics.FromImage(bm)
        g.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)

        '*************************************************************************************************************
        maxYitemFit = CInt((Form1.maxItemFit / 10) + Form1.maxItemFit)

        ' Both fit ceilings add 10% headroom above Form1's maxima so the highest fit line sits
        ' below the top of the axis. For example, maxScoreFit 30 gives 30/10 + 30 = 33 after CInt.
        maxYscoreFit = CInt((Form1.maxScoreFit / 10) + Form1.maxScoreFit)

        '*************************************************************************************************************
        If Form1.maxAb < Form1.maxPDF Then
            ' The PDF ceiling is the larger of maxAb and maxPDF plus 0.01. For example, maxAb 0.25
            ' and maxPDF 0.31 give 0.32. The SR PDF axis and its bars are scaled against this
            ' value, while the score PDF branch scales against Form1.maxAb directly.
            maxYPDF = Form1.maxPDF + 0.01
        Else : maxYPDF = Form1.maxAb + 0.01
        End If

        ' With CheckBox2 cleared, the category comes from NumericUpDown2. With it checked,
        ' currentCate becomes the item's category count from Form1.cate, and for GRM and PCM items
        ' the title header then reads "(Overall)" instead of a category number.
        If Me.CheckBox2.Checked = False Then
            currentCate = CInt(Me.NumericUpDown2.Value)      'select current category
        Else : currentCate = Form1.cate(currentItem)
        End If

        '***********************************************************************************************************
        If Me.CheckBox1.Checked = True Then
            ' When CheckBox1 is checked, a larger top margin leaves room for the title drawn at y
            ' 1 and the header drawn at y 20. The "Prob." and "Chi^2" labels sit 19 pixels above
            ' curveTop either way.
            curveTop = 40
        Else : curveTop = 20
        End If

        ' Five slots, 0 to 4. Slot 0 stays Nothing and the disposal loop at the end covers 1 to 4.
        ' Slot 2 (red dashed) draws every simulated or expected series and its legend line, and
        ' slot 4 (blue dashed) draws the plus and minus 1 residual guides.
        Dim linePens(4) As Pen
        linePens(1) = New Pen(Color.Black, 1)
        linePens(2) = New Pen(Brushes.Red, 1)
        linePens(2).DashStyle = Drawing2D.DashStyle.Dash
        linePens(3) = New Pen(Color.Blue, 1)
        linePens(4) = New Pen(Color.Blue, 1)
        linePens(4).DashStyle = Drawing2D.DashStyle.Dash

        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

        '******************************************************************************************************************************
        If Me.RadioButton1.Checked = True Then    ' "Probability Curves" is checked
            '******************************************************************************************************************************
            g.DrawString("Prob.", Me.Font, Brushes.Black, 10, curveTop - 19)

            ' The y axis runs from curveTop down to resizeH(400), the same baseline used by every
            ' horizontal axis below.
            g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line

            'draw upper vertical scale 
            For k As Integer = 0 To 10
                ' Eleven ticks at resizeH(0), resizeH(40) … resizeH(400). The label is 1.1 −
                ' (k+1)·0.1, so k = 0 gives "1.0" at the top and k = 10 gives "0.0" at the
                ' baseline.
                g.DrawLine(Pens.Black, 35, resizeH(k * 40), 40, resizeH(k * 40))    'draw lower vertical scale (tick)
                Dim prob As String = Format$(1.1 - ((k + 1) * 0.1), "0.0")
                g.DrawString(prob, Me.Font, Brushes.Black, 15, resizeH(k * 40) - 7)
            Next

            '**********            main horizontal line       ***********************
            g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line
            ' Seventeen positions from −4 to 4 in 0.5 steps. Int(i) = i is true only for whole
            ' values, which get a 10-pixel tick and a label, while half steps get a 5-pixel tick.
            For i As Single = -4 To 4 Step 0.5

                If Int(i) = i Then
                    g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                Else : g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                End If

                '************************************* 
                '       draw Horizontal scale
                If Int(i) = i Then
                    Dim theta As String
                    theta = Format$(i, "0.0")
                    ' The label is moved 10 pixels left of the tick so a string such as "-2.0"
                    ' sits roughly centred under it.
                    g.DrawString(theta, Me.Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                End If
            Next

            g.DrawString("Latent Trait (Theta)", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

            '******************************************************************************************************************************
            If Form1.model(currentItem).ToUpper = "3PLM" Then  '3PLM excellent fit check points
                Dim pointsF() As PointF
                ' For 3PLM the fitted curve comes from the item's a, b and c plus Form1.scalingD,
                ' and DrawCurve draws a smooth spline through the returned points.
                pointsF = plot3PLM(Form1.a(currentItem), Form1.b(currentItem), Form1.c(currentItem), Form1.scalingD)
                g.DrawCurve(Pens.Blue, pointsF)
                ' Walks the selected score intervals, shifting the one-based lowInterval and
                ' highInterval to the zero-based last index of cb. For 3PLM the category index of
                ' cb is fixed at 0, whatever currentCate holds.
                For i As Integer = Form1.lowInterval - 1 To Form1.highInterval - 1

                    ' An interval whose three probability slots are all zero holds no data and is
                    ' skipped, so no marker is drawn on the baseline.
                    If Form1.model(currentItem).ToUpper = "3PLM" And Form1.cb(1, currentItem, 0, 1, i) = 0 And Form1.cb(1, currentItem, 0, 2, i) = 0 And Form1.cb(1, currentItem, 0, 3, i) = 0 Then 'space for correct item only
                        Continue For
                    End If

                    ' In cb, first index 1 holds probabilities and first index 0 holds the
                    ' interval's theta. Slot 1 is the circle centre, and slots 2 and 3 are the
                    ' ends of the black vertical bar drawn through it.
                    Dim probX3 As Single = prob2Curve(Form1.cb(1, currentItem, 0, 1, i))
                    Dim probX2 As Single = prob2Curve(Form1.cb(1, currentItem, 0, 2, i))
                    Dim probX1 As Single = prob2Curve(Form1.cb(1, currentItem, 0, 3, i))
                    Dim thetaX As Single = theta2Curve(Form1.cb(0, currentItem, 0, 0, i))

                    g.DrawLine(Pens.Black, thetaX, probX2, thetaX, probX1)
                    ' Subtracting 3 from both coordinates centres the 6 by 6 circle on the point.
                    g.DrawEllipse(Pens.Red, thetaX - 3, probX3 - 3, 6, 6)

                Next
            Else
                ' The GRM, PCM and NRM curve builders are called with no arguments, and at most
                ' one of these three tests can match a given model string.
                If Form1.model(currentItem).ToUpper = "GRM" Then  'GRM fit curve
                    Dim pointsF() As PointF
                    pointsF = plotGRM()
                    g.DrawCurve(Pens.Blue, pointsF)
                End If

                If Form1.model(currentItem).ToUpper = "PCM" Then  'PCM fit curve
                    Dim pointsF() As PointF
                    pointsF = plotPCM()
                    g.DrawCurve(Pens.Blue, pointsF)
                End If

                If Form1.model(currentItem).ToUpper = "NRM" Then  'NRM fit curve
                    Dim pointsF() As PointF
                    pointsF = PlotNRM()
                    g.DrawCurve(Pens.Blue, pointsF)
                End If

                ' Same interval walk as the 3PLM branch, but cb is indexed by currentCate, so the
                ' points follow the category chosen above.
                For i As Integer = Form1.lowInterval - 1 To Form1.highInterval - 1

                    ' Skips intervals whose three cb slots are zero for this category, which
                    ' leaves gaps rather than zero-height markers.
                    If Form1.model(currentItem) <> "3PLM" And Form1.cb(1, currentItem, currentCate, 1, i) = 0 And Form1.cb(1, currentItem, currentCate, 2, i) = 0 And Form1.cb(1, currentItem, currentCate, 3, i) = 0 Then 'space for first and last category
                        Continue For
                    End If

                    Dim probX3 As Single = prob2Curve(Form1.cb(1, currentItem, currentCate, 1, i))
                    Dim probX2 As Single = prob2Curve(Form1.cb(1, currentItem, currentCate, 2, i))
                    Dim probX1 As Single = prob2Curve(Form1.cb(1, currentItem, currentCate, 3, i))
                    Dim thetaX As Single = theta2Curve(Form1.cb(0, currentItem, currentCate, 0, i))

                    g.DrawLine(Pens.Black, thetaX, probX2, thetaX, probX1)
                    g.DrawEllipse(Pens.Red, thetaX - 3, probX3 - 3, 6, 6)

                Next
            End If
            '******************************************************************************************************************************
        End If
        '************************************************************************************************************************************
        If Me.RadioButton2.Checked = True Then    ' Standardized Residuals is checked
            '********************************************************************************************************************************


            g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line

            'draw upper vertical scale 
            For k As Integer = -5 To 5
                ' k from −5 to 5 puts ticks at resizeH(0) through resizeH(400), and the label is
                ' −k. So k = −5 draws "5" at the top and k = 5 draws "-5" at the baseline.
                g.DrawLine(Pens.Black, 35, resizeH((k + 5) * 40), 40, resizeH((k + 5) * 40))    'draw lower vertical scale (tick)
                Dim sr2Score As String = Format(0 - k, "0")
                ' sr2Score is compared numerically here. Negative labels start at x 12 instead of
                ' 15 to make room for the minus sign.
                If sr2Score < 0 Then
                    g.DrawString(sr2Score, Me.Font, Brushes.Black, 12, resizeH((k + 5) * 40) - 7)
                Else : g.DrawString(sr2Score, Me.Font, Brushes.Black, 15, resizeH((k + 5) * 40) - 7)
                End If
            Next

            '**********            main horizontal line       ***********************
            g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

            '************************* draw capaign line for standardized residuals************************************************
            g.DrawLine(Pens.Black, curveLeft, sr2Curve(0), resizeW(600), sr2Curve(0))
            ' Guide lines at 0 (black), ±1 (blue dashed), ±2 (blue solid), ±3 (red dashed) and ±4
            ' (red solid) let each residual be read against these bands.
            g.DrawLine(linePens(4), curveLeft, sr2Curve(1), resizeW(600), sr2Curve(1))
            g.DrawLine(linePens(4), curveLeft, sr2Curve(-1), resizeW(600), sr2Curve(-1))
            g.DrawLine(Pens.Blue, curveLeft, sr2Curve(2), resizeW(600), sr2Curve(2))
            g.DrawLine(Pens.Blue, curveLeft, sr2Curve(-2), resizeW(600), sr2Curve(-2))
            g.DrawLine(linePens(2), curveLeft, sr2Curve(3), resizeW(600), sr2Curve(3))
            g.DrawLine(linePens(2), curveLeft, sr2Curve(-3), resizeW(600), sr2Curve(-3))
            g.DrawLine(Pens.Red, curveLeft, sr2Curve(4), resizeW(600), sr2Curve(4))
            g.DrawLine(Pens.Red, curveLeft, sr2Curve(-4), resizeW(600), sr2Curve(-4))


            ' The theta axis uses the same −4 to 4 layout as the probability chart, with whole
            ' values labelled.
            For i As Single = -4 To 4 Step 0.5

                If Int(i) = i Then
                    g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                Else : g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                End If


                '**********************************************
                '       draw Horizontal scale
                Dim theta As String
                If Int(i) = i Then
                    theta = Format$(i, "0.0")
                    g.DrawString(theta, Me.Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                End If
            Next

            g.DrawString("Latent Trait (Theta)", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)


            '************************************************************************************************************************
            For i As Integer = Form1.lowInterval - 1 To Form1.highInterval - 1


                ' The skip test reads category currentCate for non-3PLM items and category 0 for
                ' 3PLM items, matching the cb layout used in the probability chart.
                If Form1.model(currentItem).ToUpper <> "3PLM" And Form1.cb(1, currentItem, currentCate, 1, i) = 0 And Form1.cb(1, currentItem, currentCate, 2, i) = 0 And Form1.cb(1, currentItem, currentCate, 3, i) = 0 Then 'space for first and last category
                    Continue For  ' ignore  the points if prob is equal to zero.
                End If

                If Form1.model(currentItem).ToUpper = "3PLM" And Form1.cb(1, currentItem, 0, 1, i) = 0 And Form1.cb(1, currentItem, 0, 2, i) = 0 And Form1.cb(1, currentItem, 0, 3, i) = 0 Then 'space for correct item
                    Continue For  ' ignore  the points if prob is equal to zero.
                End If

                Dim sr2y As Single
                Dim thetaX As Single

                ' Form1.sr holds theta at first index 0 and the residual at first index 1. A 3PLM
                ' item reads category currentCate − 1, so currentCate 1 reads index 0, while other
                ' models use currentCate unchanged.
                If Form1.model(currentItem).ToUpper = "3PLM" Then
                    sr2y = sr2Curve(Form1.sr(1, currentItem, currentCate - 1, i))
                    thetaX = theta2Curve(Form1.sr(0, currentItem, currentCate - 1, i))
                Else
                    sr2y = sr2Curve(Form1.sr(1, currentItem, currentCate, i))
                    thetaX = theta2Curve(Form1.sr(0, currentItem, currentCate, i))
                End If

                ' Each residual is marked only with a red circle centred on its point.
                g.DrawEllipse(Pens.Red, thetaX - 3, sr2y - 3, 6, 6)

            Next
        End If

        '************************************************************************************************************************
        If ComboBox1.Text.ToLower = "all items" Then
            ' distType picks the item group for dist: 1 all items, 2 dichotomous only, 3
            ' polytomous only. Any other combo text leaves it at 0.
            distType = 1
        End If
        If ComboBox1.Text.ToLower = "dich.only" Then
            distType = 2
        End If
        If ComboBox1.Text.ToLower = "poly.only" Then
            distType = 3
        End If

        '************************************************************************************************************************************
        If Me.RadioButton3.Checked = True Then               'SR distribution, draw relative frequency

            '*************                verticl line          **************************************
            If ComboBox3.Text.ToUpper = "CDF" Then          'frequency cumulative distribution function

                ' The SR CDF uses the same 0 to 1 probability axis as the curve chart, with "1.0"
                ' at resizeH(0) and "0.0" at resizeH(400).
                g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line

                'draw upper vertical scale 
                For k As Integer = 0 To 10
                    g.DrawLine(Pens.Black, 35, resizeH(k * 40), 40, resizeH(k * 40))    'draw lower vertical scale (tick)
                    Dim prob As String = Format$(1.1 - ((k + 1) * 0.1), "0.0")
                    g.DrawString(prob, Me.Font, Brushes.Black, 15, resizeH(k * 40) - 7)
                Next

                '**********            main horizontal line       ***********************
                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

                ' The x axis again spans −4 to 4, but here the values are standardized residuals,
                ' so the axis title below is "Standardized Residual".
                For i As Single = -4 To 4 Step 0.5

                    If Int(i) = i Then
                        g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                    Else : g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                    End If

                    '**********************************************
                    '       draw Horizontal scale
                    If Int(i) = i Then
                        Dim theta As String
                        theta = Format$(i, "0.0")
                        g.DrawString(theta, Me.Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)

                    End If
                Next

                g.DrawString("Standardized Residual", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

                '************************  draw observed and expected frequency   ********************************************************
                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                    ' Builds 79 points: array index 0 to 78 reads positions 1 to 79 of
                    ' distXaxisCDF and Form1.dist. In dist, first index 1 is observed, second
                    ' index 2 is CDF, and third index is the group chosen by distType.
                    Dim points(78) As PointF
                    For index As Integer = 0 To 78
                        Dim thetaD As Single = theta2Curve(Form1.distXaxisCDF(index + 1))
                        ' CDF values use prob2Curve, the same mapping as the 0 to 1 axis drawn
                        ' above.
                        Dim chance As Single = prob2Curve(Form1.dist(1, 2, distType, index + 1))  'data starts from 1-79
                        points(index) = New PointF(thetaD, chance)
                    Next
                    g.DrawCurve(Pens.Blue, points)
                End If

                If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text.ToLower = "both" Then
                    Dim points(78) As PointF
                    For index As Integer = 0 To 78
                        Dim thetaD As Single = theta2Curve(Form1.distXaxisCDF(index + 1))
                        ' First index 2 of dist is the simulated series, drawn red dashed so it
                        ' can be told apart from the blue observed curve when "both" is chosen.
                        Dim chance As Single = prob2Curve(Form1.dist(2, 2, distType, index + 1))  'data starts from 1-79
                        points(index) = New PointF(thetaD, chance)
                    Next
                    g.DrawCurve(linePens(2), points)
                End If

                If ComboBox4.Text.ToLower = "both" Then
                    'The Box higth information
                    Dim boxtop, boxleft As Integer
                    ' The legend box is 50 by 40 pixels, 60 pixels in from the right edge at y 30.
                    ' It is filled white so any curve passing underneath is hidden, and each label
                    ' is drawn 2 pixels below its sample line.
                    boxtop = 30
                    boxleft = PictureBox1.Width - 60
                    g.FillRectangle(Brushes.White, boxleft, boxtop, 50, 40)
                    g.DrawRectangle(Pens.Gray, boxleft, boxtop, 50, 40)
                    g.DrawLine(Pens.Blue, boxleft + 5, boxtop + 5, boxleft + 45, boxtop + 5)
                    g.DrawLine(linePens(2), boxleft + 5, boxtop + 25, boxleft + 45, boxtop + 25)
                    ' A 9-pixel font built from the form's fontFamily, disposed right after the
                    ' two labels are drawn.
                    Dim boxfont As Font = New System.Drawing.Font(fontFamily, 9.0F, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim abstr1 As String = "Observed"
                    g.DrawString(abstr1, boxfont, Brushes.Blue, boxleft + 3, boxtop + 7)
                    abstr1 = "Simulated"
                    g.DrawString(abstr1, boxfont, Brushes.Red, boxleft + 3, boxtop + 27)
                    boxfont.Dispose()
                End If
                ' The baseline is drawn again after the curves and legend so it stays visible on
                ' top of them.
                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

            End If
            If ComboBox3.Text.ToUpper = "PDF" Then  ' relative frequency (PDF)

                g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line

                'draw upper vertical scale 
                For ab As Single = 0 To maxYPDF Step 0.1
                    g.DrawLine(Pens.Black, 35, free2Curve(maxYPDF, ab), 40, free2Curve(maxYPDF, ab))    'draw lower vertical scale (tick)
                    Dim freq As String = Format$(ab, "0.00")
                    g.DrawString(freq, Me.Font, Brushes.Black, 11, free2Curve(maxYPDF, ab) - 7)
                Next

                '**********            main horizontal line       ***********************
                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

                For i As Single = -4 To 4 Step 0.5

                    If Int(i) = i Then
                        g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                    Else : g.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                    End If

                    '**********************************************
                    '       draw Horizontal scale
                    If Int(i) = i Then
                        Dim theta As String
                        theta = Format$(i, "0.0")
                        g.DrawString(theta, Me.Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                    End If
                Next

                g.DrawString("Standardized Residual", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

                '************************  standardized   *******************************************************************************
                Dim recX, recY As Integer
                ' Eight bars per series: rect1 holds observed (dist first index 1) and rect2 holds
                ' simulated (first index 2), both with second index 1 for PDF, reading positions 1
                ' to 8.
                Dim rect1(7), rect2(7) As RectangleF

                For i = 0 To 7  'draw PDF bars
                    ' Bar height is the baseline y minus the mapped top y, and bar width is one
                    ' theta unit in pixels. The left edge sits half a unit below the bin value, so
                    ' a distXaxisPDF value of 2 spans 1.5 to 2.5. Single results are rounded to
                    ' Integer when the Rectangle is built.
                    recY = free2Curve(maxYPDF, 0) - free2Curve(maxYPDF, Form1.dist(1, 1, distType, i + 1))
                    recX = (theta2Curve(1) - theta2Curve(0))

                    Dim rec1 As New Rectangle(theta2Curve(Form1.distXaxisPDF(i + 1) - 0.5), free2Curve(maxYPDF, Form1.dist(1, 1, distType, i + 1)), recX, recY)

                    rect1(i) = rec1

                    recY = free2Curve(maxYPDF, 0) - free2Curve(maxYPDF, Form1.dist(2, 1, distType, i + 1))
                    recX = (theta2Curve(1) - theta2Curve(0))

                    Dim rec2 As New Rectangle(theta2Curve(Form1.distXaxisPDF(i + 1) - 0.5), free2Curve(maxYPDF, Form1.dist(2, 1, distType, i + 1)), recX, recY)

                    rect2(i) = rec2
                Next

                ' Observed bars are filled light blue before the simulated bars are outlined in
                ' red, so the red outlines remain visible on top.
                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text = "Both" Then
                    g.FillRectangles(Brushes.LightBlue, rect1)
                End If

                If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text = "Both" Then
                    g.DrawRectangles(Pens.Red, rect2)
                End If

                If ComboBox4.Text.ToLower = "both" Then
                    'The Box higth information
                    Dim boxtop, boxleft As Integer
                    boxtop = 30
                    boxleft = PictureBox1.Width - 60
                    g.FillRectangle(Brushes.White, boxleft, boxtop, 50, 40)
                    g.DrawRectangle(Pens.Gray, boxleft, boxtop, 50, 40)
                    g.DrawLine(Pens.Blue, boxleft + 5, boxtop + 5, boxleft + 45, boxtop + 5)
                    g.DrawLine(linePens(2), boxleft + 5, boxtop + 25, boxleft + 45, boxtop + 25)
                    Dim boxfont As Font = New System.Drawing.Font(fontFamily, 9.0F, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim abstr1 As String = "Observed"
                    g.DrawString(abstr1, boxfont, Brushes.Blue, boxleft + 3, boxtop + 7)
                    abstr1 = "Simulated"
                    g.DrawString(abstr1, boxfont, Brushes.Red, boxleft + 3, boxtop + 27)
                    boxfont.Dispose()
                End If

                ' The baseline is drawn again after the bars so their bottoms do not cover it.
                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line
            End If
        End If


        '#############################################################################################################################
        '#############################################################################################################################
        If Radiobutton5.Checked = True Then  ' score Distribution
            '###########################################################################################################################   

            If ComboBox3.Text.ToUpper = "CDF" Then          'frequency cumulative distribution function
                g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line
                'draw upper vertical scale 

                For k As Integer = 0 To 10
                    g.DrawLine(Pens.Black, 35, resizeH(k * 40), 40, resizeH(k * 40))    'draw lower vertical scale (tick)
                    Dim prob As String = Format$(1.1 - ((k + 1) * 0.1), "0.0")
                    g.DrawString(prob, Me.Font, Brushes.Black, 15, resizeH(k * 40) - 7)
                Next

                '**********            main horizontal line       ***********************
                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

                ' Score ticks run from 1 to maxScore. Even scores get a 10-pixel tick with the
                ' label 10 pixels down, and odd scores get a 5-pixel tick with the label 5 pixels
                ' down, which staggers neighbouring labels.
                For score As Integer = 1 To Form1.maxScore

                    If Int(score / 2) = score / 2 Then
                        g.DrawLine(Pens.Black, score2Curve(score), resizeH(400), score2Curve(score), resizeH(400) + 10)
                    Else : g.DrawLine(Pens.Black, score2Curve(score), resizeH(400), score2Curve(score), resizeH(400) + 5)
                    End If

                    Dim length As Integer
                    ' Two-digit labels shift 7 pixels left and one-digit labels 5 pixels, to
                    ' roughly centre them. For example, score 12 is even, so it draws "12" 7
                    ' pixels left of its tick and 10 pixels below the baseline.
                    If score >= 10 Then
                        length = 7
                    Else : length = 5
                    End If
                    If Int(score / 2) = score / 2 Then
                        Dim score2 As String = Format$(score, "0")
                        g.DrawString(score2, Me.Font, Brushes.Black, score2Curve(score) - length, resizeH(400) + 10)
                    Else
                        Dim score2 As String = Format$(score, "0")
                        g.DrawString(score2, Me.Font, Brushes.Black, score2Curve(score) - length, resizeH(400) + 5)
                    End If
                Next

                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

                g.DrawString("Test Score", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 15, resizeH(400) + 23)

                '************************  draw observed and expected frequency   ********************************************************
                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                    ' maxScore + 1 points, for scores 0 to maxScore. The x value comes from
                    ' distXaxis(score) rather than the score itself. In abDist, first index 1 is
                    ' observed and 2 is expected, and second index 2 is CDF.
                    Dim points(Form1.maxScore) As PointF
                    For score As Integer = 0 To Form1.maxScore
                        Dim scoreX As Single = score2Curve(Form1.distXaxis(score))
                        Dim chance As Single = prob2Curve(Form1.abDist(1, 2, score))
                        points(score) = New PointF(scoreX, chance)
                    Next
                    g.DrawCurve(Pens.Blue, points)
                End If

                ' The score distribution compares observed with "expected", not "simulated", and
                ' the legend below uses the same word.
                If ComboBox4.Text.ToLower = "expected" Or ComboBox4.Text.ToLower = "both" Then
                    Dim points(Form1.maxScore) As PointF
                    For score As Integer = 0 To Form1.maxScore
                        Dim scoreX As Single = score2Curve(Form1.distXaxis(score))
                        Dim chance As Single = prob2Curve(Form1.abDist(2, 2, score))
                        points(score) = New PointF(scoreX, chance)
                    Next
                    g.DrawCurve(linePens(2), points)
                End If
                If ComboBox4.Text.ToLower = "both" Then
                    'draw hit
                    Dim boxtop, boxleft As Integer
                    boxtop = 30
                    boxleft = PictureBox1.Width - 60
                    g.FillRectangle(Brushes.White, boxleft, boxtop, 50, 40)
                    g.DrawRectangle(Pens.Gray, boxleft, boxtop, 50, 40)
                    g.DrawLine(Pens.Blue, boxleft + 5, boxtop + 5, boxleft + 45, boxtop + 5)
                    g.DrawLine(linePens(2), boxleft + 5, boxtop + 25, boxleft + 45, boxtop + 25)
                    Dim boxfont As Font = New System.Drawing.Font(fontFamily, 9.0F, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim abstr1 As String = "Observed"
                    g.DrawString(abstr1, boxfont, Brushes.Blue, boxleft + 3, boxtop + 7)
                    abstr1 = "Expected"
                    g.DrawString(abstr1, boxfont, Brushes.Red, boxleft + 3, boxtop + 27)
                    boxfont.Dispose()
                End If

            End If

            '********************************************************************************************************************************************
            If ComboBox3.Text.ToUpper = "PDF" Then  ' score relative frequency (PDF)

                g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line
                'draw upper vertical scale 
                For ab As Single = 0 To Form1.maxAb Step 0.01
                    g.DrawLine(Pens.Black, 35, free2Curve(Form1.maxAb, ab), 40, free2Curve(Form1.maxAb, ab))    'draw lower vertical scale (tick)
                    Dim freq As String = Format$(ab, "0.00")
                    g.DrawString(freq, Me.Font, Brushes.Black, 11, free2Curve(Form1.maxAb, ab) - 7)
                Next

                '**********            main horizontal line       ***********************
                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

                For score As Integer = 1 To Form1.maxScore

                    If Int(score / 2) = score / 2 Then
                        g.DrawLine(Pens.Black, score2Curve(score), resizeH(400), score2Curve(score), resizeH(400) + 10)
                    Else : g.DrawLine(Pens.Black, score2Curve(score), resizeH(400), score2Curve(score), resizeH(400) + 5)
                    End If

                    Dim length As Integer
                    If score >= 10 Then
                        length = 7
                    Else : length = 5
                    End If
                    If Int(score / 2) = score / 2 Then
                        Dim score2 As String = Format$(score, "0")
                        g.DrawString(score2, Me.Font, Brushes.Black, score2Curve(score) - length, resizeH(400) + 10)
                    Else
                        Dim score2 As String = Format$(score, "0")
                        g.DrawString(score2, Me.Font, Brushes.Black, score2Curve(score) - length, resizeH(400) + 5)
                    End If
                Next

                g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

                g.DrawString("Test Score", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 15, resizeH(400) + 23)

                '**********    draw observed  and expected test score      *******************************************************************
                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                    Dim points(Form1.maxScore) As PointF
                    For score As Integer = 0 To Form1.maxScore
                        Dim scoreX As Single = score2Curve(Form1.distXaxis(score))
                        Dim chance As Single = free2Curve(Form1.maxAb, Form1.abDist(1, 1, score))
                        points(score) = New PointF(scoreX, chance)
                    Next
                    ' The PDF series are drawn with DrawLines, as straight segments between score
                    ' points, whereas the CDF branch draws smoothed splines.
                    g.DrawLines(Pens.Blue, points)
                End If

                If ComboBox4.Text.ToLower = "expected" Or ComboBox4.Text.ToLower = "both" Then
                    Dim points(Form1.maxScore) As PointF
                    For score As Integer = 0 To Form1.maxScore
                        Dim scoreX As Single = score2Curve(Form1.distXaxis(score))
                        Dim chance As Single = free2Curve(Form1.maxAb, Form1.abDist(2, 1, score))
                        points(score) = New PointF(scoreX, chance)
                    Next
                    g.DrawLines(linePens(2), points)
                End If
                If ComboBox4.Text.ToLower = "both" Then
                    Dim boxtop, boxleft As Integer
                    boxtop = 30
                    boxleft = PictureBox1.Width - 60
                    g.FillRectangle(Brushes.White, boxleft, boxtop, 50, 40)
                    g.DrawRectangle(Pens.Gray, boxleft, boxtop, 50, 40)
                    g.DrawLine(Pens.Blue, boxleft + 5, boxtop + 5, boxleft + 45, boxtop + 5)
                    g.DrawLine(linePens(2), boxleft + 5, boxtop + 25, boxleft + 45, boxtop + 25)
                    Dim boxfont As Font = New System.Drawing.Font(fontFamily, 9.0F, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim abstr1 As String = "Observed"
                    g.DrawString(abstr1, boxfont, Brushes.Blue, boxleft + 3, boxtop + 7)
                    abstr1 = "Expected"
                    g.DrawString(abstr1, boxfont, Brushes.Red, boxleft + 3, boxtop + 27)
                    boxfont.Dispose()
                End If

                ' The y axis is drawn again last so the curves and legend do not cover it.
                g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line
            End If
        End If


        '*******************************************************************************************************************************
        '*******************************************************************************************************************************
        '*******************************************************************************************************************************
        If Me.RadioButton4.Checked = True And ComboBox2.Text.ToLower = "item" Then
            '**************                verticl line          **********************************
            g.DrawString("Chi^2", Me.Font, Brushes.Black, 10, curveTop - 19)

            g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line

            'draw upper vertical scale 
            For i As Single = 0 To maxYitemFit Step OptInterval(maxYitemFit)
                g.DrawLine(Pens.Black, 35, free2Curve(maxYitemFit, i), 40, free2Curve(maxYitemFit, i))    'draw lower vertical scale (tick)
                Dim chiValue As String = Format$(i, "0")
                g.DrawString(chiValue, Me.Font, Brushes.Black, 11, free2Curve(maxYitemFit, i) - 7)
            Next

            '**********             main horizontal line  & item        *******************************************************************
            For i As Integer = 1 To Form1.numItems

                If Int(i / 2) = i / 2 Then
                    g.DrawLine(Pens.Black, item2Curve(i), resizeH(400), item2Curve(i), resizeH(400) + 10)
                Else : g.DrawLine(Pens.Black, item2Curve(i), resizeH(400), item2Curve(i), resizeH(400) + 5)
                End If

                Dim length As Integer
                If i >= 10 Then
                    length = 7
                Else : length = 5
                End If
                If Int(i / 2) = i / 2 Then
                    Dim item As String = Format$(i, "0")
                    g.DrawString(item, Me.Font, Brushes.Black, item2Curve(i) - length, resizeH(400) + 10)
                Else
                    Dim item As String = Format$(i, "0")
                    g.DrawString(item, Me.Font, Brushes.Black, item2Curve(i) - length, resizeH(400) + 5)
                End If
            Next
            g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line

            g.DrawString("Item Number", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 15, resizeH(400) + 23)
            '************************ draw Item fit  ********************************************************

            If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                ' numItems points, with array index i reading itemFit(_, i + 1). Each point is
                ' also labelled with its item number in the series colour, drawn with its top-left
                ' corner at the point.
                Dim points(Form1.numItems - 1) As PointF
                For i As Integer = 0 To Form1.numItems - 1

                    Dim chiD As Single = free2Curve(maxYitemFit, Form1.itemFit(1, i + 1))        'data starts from 1
                    Dim itemX As Single = item2Curve(i + 1)
                    Dim pointX As PointF
                    pointX = New PointF(itemX, chiD)
                    points(i) = pointX
                    g.DrawString(CStr(i + 1), Me.Font, Brushes.Blue, pointX)
                Next
                g.DrawLines(Pens.Blue, points)
            End If

            If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text.ToLower = "both" Then
                ' First index 2 of itemFit is the simulated chi-square, drawn red dashed with red
                ' item numbers.
                Dim points(Form1.numItems - 1) As PointF
                For i As Integer = 0 To Form1.numItems - 1

                    Dim chiD As Single = free2Curve(maxYitemFit, Form1.itemFit(2, i + 1))         'data starts from 1
                    Dim itemX As Single = item2Curve(i + 1)
                    Dim pointX As PointF
                    pointX = New PointF(itemX, chiD)
                    points(i) = pointX
                    g.DrawString(CStr(i + 1), Me.Font, Brushes.Red, pointX)
                Next
                g.DrawLines(linePens(2), points)
            End If
            If ComboBox4.Text.ToLower = "both" Then
                'draw hit
                Dim boxtop, boxleft As Integer
                boxtop = 30
                boxleft = PictureBox1.Width - 60
                g.FillRectangle(Brushes.White, boxleft, boxtop, 50, 40)
                g.DrawRectangle(Pens.Gray, boxleft, boxtop, 50, 40)
                g.DrawLine(Pens.Blue, boxleft + 5, boxtop + 5, boxleft + 45, boxtop + 5)
                g.DrawLine(linePens(2), boxleft + 5, boxtop + 25, boxleft + 45, boxtop + 25)
                Dim boxfont As Font = New System.Drawing.Font(fontFamily, 9.0F, FontStyle.Regular, GraphicsUnit.Pixel)
                Dim abstr1 As String = "Observed"
                g.DrawString(abstr1, boxfont, Brushes.Blue, boxleft + 3, boxtop + 7)
                abstr1 = "Simulated"
                g.DrawString(abstr1, boxfont, Brushes.Red, boxleft + 3, boxtop + 27)
                boxfont.Dispose()
            End If
            ' The y axis is drawn again after the series and legend so it stays on top.
            g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line
            '***********************************************   end of item fit plot *********************************************************************************
        End If

        If Me.RadioButton4.Checked = True And ComboBox2.Text.ToLower = "score" Then
            '**************                verticl line          **********************************
            g.DrawString("Chi^2", Me.Font, Brushes.Black, 10, curveTop - 19)

            g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line

            ' Same scaling approach as item fit, using the score-fit ceiling and its OptInterval
            ' step.
            For k As Single = 0 To maxYscoreFit Step OptInterval(maxYscoreFit)
                g.DrawLine(Pens.Black, 35, free2Curve(maxYscoreFit, k), 40, free2Curve(maxYscoreFit, k))    'draw lower vertical scale (tick)
                Dim chiValue2 As String = Format$(k, "0")
                g.DrawString(chiValue2, Me.Font, Brushes.Black, 11, free2Curve(maxYscoreFit, k) - 7)
            Next

            '**********             main horizontal line  & interval       ***********************
            For interval As Integer = 1 To Form1.numIntervals

                If Int(interval) = interval Then
                    ' Interval ticks run from 1 to numIntervals. Because interval is an Integer,
                    ' Int(interval) = interval holds for each one.
                    g.DrawLine(Pens.Black, interval2Curve(interval), resizeH(400), interval2Curve(interval), resizeH(400) + 10)
                Else : g.DrawLine(Pens.Black, interval2Curve(interval), resizeH(400), interval2Curve(interval), resizeH(400) + 5)
                End If

                Dim length As Integer
                If interval >= 10 Then
                    length = 7
                Else : length = 5
                End If
                If Int(interval) = interval Then
                    Dim intervalNumber As String = Format$(interval, "0")
                    g.DrawString(intervalNumber, Me.Font, Brushes.Black, interval2Curve(interval) - length, resizeH(400) + 10)
                Else
                    Dim intervalNumber As String = Format$(interval, "0")
                    g.DrawString(intervalNumber, Me.Font, Brushes.Black, interval2Curve(interval) - length, resizeH(400) + 5)
                End If

            Next

            g.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))  'main horizontal line
            g.DrawString("Score Interval", Me.Font, Brushes.Black, PictureBox1.Width / 2 - 25, resizeH(400) + 23)

            '************************ draw score fit  ********************************************************

            If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                ' numIntervals points, with array index i reading scoreFit(_, i + 1). First index
                ' 1 is observed and 2 is simulated, and each point's x comes from interval2Curve.
                Dim points(Form1.numIntervals - 1) As PointF
                For i As Integer = 0 To Form1.numIntervals - 1
                    Dim chiD As Single = free2Curve(maxYscoreFit, Form1.scoreFit(1, i + 1))         'data starts from 1
                    Dim intervalX As Single = interval2Curve(i + 1)
                    points(i) = New PointF(intervalX, chiD)
                Next
                g.DrawLines(Pens.Blue, points)
            End If

            If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text.ToLower = "both" Then
                Dim points(Form1.numIntervals - 1) As PointF
                For i As Integer = 0 To Form1.numIntervals - 1
                    Dim chiD As Single = free2Curve(maxYscoreFit, Form1.scoreFit(2, i + 1))         'data starts from 1
                    Dim intervalX As Single = interval2Curve(i + 1)
                    points(i) = New PointF(intervalX, chiD)
                Next
                g.DrawLines(linePens(2), points)
            End If

            If ComboBox4.Text.ToLower = "both" Then
                'draw hit
                Dim boxtop, boxleft As Integer
                boxtop = 30
                boxleft = PictureBox1.Width - 60
                g.FillRectangle(Brushes.White, boxleft, boxtop, 50, 40)
                g.DrawRectangle(Pens.Gray, boxleft, boxtop, 50, 40)
                g.DrawLine(Pens.Blue, boxleft + 5, boxtop + 5, boxleft + 45, boxtop + 5)
                g.DrawLine(linePens(2), boxleft + 5, boxtop + 25, boxleft + 45, boxtop + 25)
                Dim boxfont As Font = New System.Drawing.Font(fontFamily, 9.0F, FontStyle.Regular, GraphicsUnit.Pixel)
                Dim abstr1 As String = "Observed"
                g.DrawString(abstr1, boxfont, Brushes.Blue, boxleft + 3, boxtop + 7)
                abstr1 = "Simulated"
                g.DrawString(abstr1, boxfont, Brushes.Red, boxleft + 3, boxtop + 27)
                boxfont.Dispose()
            End If

            ' The y axis is drawn again after the fit lines and legend.
            g.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400)) 'left vertical line
        End If

        ' With CheckBox1 checked, a title is drawn at y 1 in an 18-pixel Arial font, and for the
        ' two residual charts a 12-pixel header follows at y 20. Title x is resizeW(280) less an
        ' offset that grows with the title's length.
        If Me.CheckBox1.Checked = True Then
            Dim font1 As New FontFamily("Arial")
            Dim fontHeader As New System.Drawing.Font(font1, 12, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim fontTitle As New System.Drawing.Font(font1, 18, FontStyle.Regular, GraphicsUnit.Pixel)
            If Me.RadioButton1.Checked = True Then
                g.DrawString("Raw Residuals", fontTitle, Brushes.Black, resizeW(280) - 30, 1)
                Dim header As String

                ' Header example: GRM item 3, CheckBox2 checked, 500 examinees, cate 3 gives "Item
                ' 3(Overall) / Sample Size: 500 / a=1.20 / b=" followed by d(3,1) and d(3,2). The
                ' b loop stops at cate − 1, so it lists one fewer value than the category count.
                If (Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM") And Me.CheckBox2.Checked = True Then
                    header = "Item " + CStr(currentItem) + "(Overall) / Sample Size: " + CStr(Form1.numExaminees(currentItem))
                Else
                    header = "Item " + CStr(currentItem) + "(" + CStr(currentCate) + ") / Sample Size: " + CStr(Form1.numExaminees(currentItem))
                End If


                If Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM" Then
                    header = header + " / a=" + Format$(Form1.a(currentItem), "0.00")

                    header = header + " / b=" + Format$(Form1.d(currentItem, 1), "0.00")

                    For i As Integer = 2 To Form1.cate(currentItem) - 1
                        header = header + "," + Format$(Form1.d(currentItem, i), "0.00")
                    Next
                Else
                    ' NRM lists cate slope values from NRM_a and cate intercept values from d
                    ' under "c=". Any other model lists the item's single a, b and c.
                    If Form1.model(currentItem).ToUpper = "NRM" Then
                        header = header + " / a=" + Format$(Form1.NRM_a(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            header = header + "," + Format$(Form1.NRM_a(currentItem, i), "0.00")
                        Next

                        header = header + " / c=" + Format$(Form1.d(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            header = header + "," + Format$(Form1.d(currentItem, i), "0.00")
                        Next
                    Else : header = header + " / a=" + Format$(Form1.a(currentItem), "0.00")
                        header = header + " / b=" + Format$(Form1.b(currentItem), "0.00")
                        header = header + " / c=" + Format$(Form1.c(currentItem), "0.00")
                    End If
                End If

                ' Center(header) supplies the x position for this header string, and the y of 20
                ' places it just under the title.
                g.DrawString(header, fontHeader, Brushes.Black, Center(header), 20)

            End If
            If Me.RadioButton2.Checked = True Then
                g.DrawString("Standardized Residuals", fontTitle, Brushes.Black, resizeW(280) - 65, 1)
                Dim top2 As String
                ' Builds the same header as the raw-residual title, so both charts describe the
                ' item, category and parameters identically.
                If (Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM") And Me.CheckBox2.Checked = True Then
                    top2 = "Item " + CStr(currentItem) + "(Overall) / Sample Size: " + CStr(Form1.numExaminees(currentItem))
                Else
                    top2 = "Item " + CStr(currentItem) + "(" + CStr(currentCate) + ") / Sample Size: " + CStr(Form1.numExaminees(currentItem))
                End If

                If Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM" Then
                    top2 = top2 + " / a=" + Format$(Form1.a(currentItem), "0.00")
                    top2 = top2 + " / b=" + Format$(Form1.d(currentItem, 1), "0.00")
                    For i As Integer = 2 To Form1.cate(currentItem) - 1
                        top2 = top2 + "," + Format$(Form1.d(currentItem, i), "0.00")
                    Next
                Else
                    If Form1.model(currentItem).ToUpper = "NRM" Then
                        top2 = top2 + " / a=" + Format$(Form1.NRM_a(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            top2 = top2 + "," + Format$(Form1.NRM_a(currentItem, i), "0.00")
                        Next

                        top2 = top2 + " / c=" + Format$(Form1.d(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            top2 = top2 + "," + Format$(Form1.d(currentItem, i), "0.00")
                        Next
                    Else : top2 = top2 + " / a=" + Format$(Form1.a(currentItem), "0.00")
                        top2 = top2 + " / b=" + Format$(Form1.b(currentItem), "0.00")
                        top2 = top2 + " / c=" + Format$(Form1.c(currentItem), "0.00")
                    End If
                End If

                g.DrawString(top2, fontHeader, Brushes.Black, Center(top2), 20)

            End If
            If Me.RadioButton3.Checked = True Then
                If Me.ComboBox3.Text.ToUpper = "CDF" Then
                    ' The title includes ComboBox1's text, so the chosen item group appears in the
                    ' saved image.
                    Dim top3 As String = "SR Cumulative Distribution (" & Me.ComboBox1.Text & ")"
                    g.DrawString(top3, fontTitle, Brushes.Black, resizeW(280) - 95, 1)

                End If
                If Me.ComboBox3.Text.ToUpper = "PDF" Then
                    Dim top3 As String = "SR Distribution (" & Me.ComboBox1.Text & ")"
                    g.DrawString(top3, fontTitle, Brushes.Black, resizeW(280) - 65, 1)
                End If
            End If
            ' Only one of the two fit titles is drawn, depending on ComboBox2.
            If Me.RadioButton4.Checked = True And Me.ComboBox2.Text.ToLower = "item" Then
                g.DrawString("Item Fit", fontTitle, Brushes.Black, resizeW(280) - 30, 1)
            End If

            If Me.RadioButton4.Checked = True And Me.ComboBox2.Text.ToLower = "score" Then
                g.DrawString("Score Fit", fontTitle, Brushes.Black, resizeW(280) - 30, 1)
            End If
            If Me.RadioButton5.Checked = True Then
                g.DrawString("Score Distribution", fontTitle, Brushes.Black, resizeW(280) - 60, 1)
            End If
            ' All three font objects created for the titles are disposed together once titles are
            ' done.
            fontHeader.Dispose()
            fontTitle.Dispose()
            font1.Dispose()
        End If

        'rotate y axis label
        If Me.RadioButton3.Checked = True Or Me.RadioButton5.Checked = True Then 'score distribution
            ' The rotated label is drawn after everything else because TranslateTransform and
            ' RotateTransform change every later drawing call. The origin moves to x 1 and 50
            ' pixels below mid-height, and a 270-degree turn makes the text read bottom to top
            ' inside a 120 by 12 rectangle.
            Dim yLabel As String = "Relative Frequency"
            Dim rect As New RectangleF(0, 0, 120, 12)
            g.TranslateTransform(1, PictureBox1.Height / 2 + 50)
            g.RotateTransform(270)
            g.DrawString(yLabel, Me.Font, Brushes.Black, rect)
        End If

        If Me.RadioButton2.Checked = True Then
            ' The residual label uses a wider 140-pixel rectangle and an origin 60 pixels below
            ' mid-height to fit its longer text.
            Dim yLabel As String = "Standardized Residual"
            Dim rect As New RectangleF(0, 0, 140, 12)
            g.TranslateTransform(1, PictureBox1.Height / 2 + 60)
            g.RotateTransform(270)
            g.DrawString(yLabel, Me.Font, Brushes.Black, rect)
        End If

        ' The file is written only when the dialog returns OK with a non-empty name. Cancelling
        ' still reaches the disposal below, so the drawn bitmap is discarded.
        SaveFileDialog1.Filter = "Graphics Interchange Format(*.gif)|*.gif"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso SaveFileDialog1.FileName.Length > 0 Then
            bm.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Gif)
        End If
        ' Pens 1 to 4 were created in this method and are disposed here, followed by the Graphics
        ' and then the bitmap it draws on.
        For i As Integer = 1 To 4
            linePens(i).Dispose()
        Next
        g.Dispose()
        bm.Dispose()

    End Sub
End Class
