' Paints PictureBox1 with one diagnostic chart picked by the checked radio button: a model curve
' for the current item with per-interval points, standardized residuals by theta, the residual
' distribution as a CDF or PDF, the test-score distribution, or chi-square item fit or score fit.
' The numbers come from arrays on Form1 (cb, sr, dist, abDist, itemFit, scoreFit and the item
' parameters). Helpers such as theta2Curve, prob2Curve, free2Curve, score2Curve and
' resizeH/resizeW, called with layout values up to 600 wide and 400 high, turn them into pixels.
' The handler first sets form-level values (axis maxima, currentCate, curveTop) that the drawing
' sections read. It then draws axes and series, a legend for "both", a title block when CheckBox1
' is checked, and a rotated y-axis caption, and disposes the pens and fonts it created.
Partial Public Class Form2

    ''' <summary>
    ''' Runs on every repaint of PictureBox1 and recomputes all derived values each time, so the
    ''' chart always follows the controls as they stand when the paint happens.
    ''' </summary>
    Sub Plot(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        'Determine maximum for plot
        Dim distType As Integer

        ' Each y maximum gets 10% headroom so the highest point sits below the top of the axis;
        ' for example, maxItemFit 47 gives 4.7 + 47 = 51.7, which CInt rounds to 52.
        maxYitemFit = CInt(Form1.maxItemFit / 10 + Form1.maxItemFit)
        maxYscoreFit = CInt(Form1.maxScoreFit / 10 + Form1.maxScoreFit)

        ' The PDF axis must fit both the test-score densities (maxAb) and the residual densities
        ' (maxPDF), so the larger one plus 0.01 is used; for example, maxAb 0.32 and maxPDF 0.28
        ' give 0.33.
        If Form1.maxAb < Form1.maxPDF Then
            maxYPDF = Form1.maxPDF + 0.01
        Else
            maxYPDF = Form1.maxAb + 0.01
        End If

        ' currentCate indexes the category dimension of cb and sr. Unchecked, it follows the
        ' spinner. Checked (aggregate), it jumps to the slot numbered by the item's category
        ' count.
        If CheckBox2.Checked = False Then
            currentCate = Convert.ToInt32(NumericUpDown2.Value)
        Else
            ' For NRM, aggregation is refused: the spinner value is kept, a message box is shown
            ' and CheckBox2 is cleared, so later repaints take the first branch and do not show
            ' the message again.
            If Form1.model(currentItem).ToUpper = "NRM" Then
                currentCate = Convert.ToInt32(NumericUpDown2.Value)
                MsgBox("Response Categories cannot be aggregated with the Nominal Response Model (NRM)")
                CheckBox2.Checked = False
            Else
                currentCate = Form1.cate(currentItem)
            End If
        End If

        ' With the title block on, the plot area starts at 40 instead of 20, which leaves room for
        ' the title drawn at y = 1 and the info line drawn at y = 20 near the end of this method.
        If CheckBox1.Checked Then
            curveTop = 40
        Else
            curveTop = 20
        End If

        ' Only slots 1 to 4 are filled, and the dispose loop at the end runs over the same range,
        ' so slot 0 stays empty. In the code below, slot 2 (red dashed) marks the simulated or
        ' expected series and the ±3 residual lines, and slot 4 (blue dashed) marks the ±1 lines.
        Dim linePens(0 To 4) As Pen
        linePens(1) = New Pen(Color.Black, 1)
        linePens(2) = New Pen(Brushes.Red, 1)
        linePens(2).DashStyle = Drawing2D.DashStyle.Dash
        linePens(3) = New Pen(Color.Blue, 1)
        linePens(4) = New Pen(Color.Blue, 1)
        linePens(4).DashStyle = Drawing2D.DashStyle.Dash

        'Draw Axis and Interval points
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' The later assignment replaces the earlier one, so anti-aliasing is the mode in effect
        ' for everything drawn below.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        '************************************Response Plot*************************
        If RadioButton1.Checked = True Then

            e.Graphics.DrawString("Prob.", Font, Brushes.Black, 10, curveTop - 19)
            e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
            ' Eleven ticks, 40 layout units apart, span 0 to 400. Each label is 1.1 - (i + 1) *
            ' 0.1, which is 1.0 - 0.1i, so i = 0 puts "1.0" at the top and i = 10 puts "0.0" on
            ' the baseline. This matches a probability scale running downward on screen.
            For i = 0 To 10
                e.Graphics.DrawLine(Pens.Black, 35, resizeH(i * 40), 40, resizeH(i * 40))
                Dim prob As String = Format(1.1 - (i + 1) * 0.1, "0.0")
                e.Graphics.DrawString(prob, Font, Brushes.Black, 15, resizeH(i * 40) - 7)
            Next

            ' The x-axis runs along the 400 baseline from curveLeft to the 600 right edge. Every
            ' chart below draws it at this same height.
            e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

            'Latent Trait
            For i As Single = -4 To 4 Step 0.5
                If Int(i) = i Then
                    e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                Else
                    e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                End If
                If Int(i) = i Then
                    Dim theta As String = Format(i, "0.0")
                    e.Graphics.DrawString(theta, Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                End If
            Next
            e.Graphics.DrawString("Latent Trait (Theta)", Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

            ' A 3PLM item has a single response curve, so its interval data is read from category
            ' slot 0 of cb. The polytomous models below read from currentCate instead.
            If Form1.model(currentItem).ToUpper = "3PLM" Then

                Dim p() As PointF
                p = plot3PLM(Form1.a(currentItem), Form1.b(currentItem), Form1.c(currentItem), Form1.scalingD)

                e.Graphics.DrawCurve(Pens.Blue, p)
                Dim curveA, curveB, curveC, CurveXPos As Single

                ' The interval bounds on Form1 are 1-based, so 1 is subtracted from each to index
                ' the last dimension of cb. An interval whose three probabilities are all zero is
                ' treated as empty and skipped.
                For i As Integer = Form1.lowInterval - 1 To Form1.highInterval - 1
                    If Form1.cb(1, currentItem, 0, 1, i) = 0 And Form1.cb(1, currentItem, 0, 2, i) = 0 And Form1.cb(1, currentItem, 0, 3, i) = 0 Then Continue For
                    curveA = prob2Curve(Form1.cb(1, currentItem, 0, 1, i))
                    curveB = prob2Curve(Form1.cb(1, currentItem, 0, 2, i))
                    curveC = prob2Curve(Form1.cb(1, currentItem, 0, 3, i))
                    ' In cb, the first index 0 holds the theta position of the interval (series
                    ' slot 0) and index 1 holds the probabilities. Series slots 2 and 3 give the
                    ' ends of the vertical bar, and slot 1 gives the centre of the 6-pixel red
                    ' circle.
                    CurveXPos = theta2Curve(Form1.cb(0, currentItem, 0, 0, i))
                    e.Graphics.DrawLine(Pens.Black, CurveXPos, curveB, CurveXPos, curveC)
                    e.Graphics.DrawEllipse(Pens.Red, CurveXPos - 3, curveA - 3, 6, 6)
                Next

            Else
                ' These three model tests are separate, so an item whose model matches none of
                ' them gets no blue curve. Its interval points below are still drawn.
                If Form1.model(currentItem).ToUpper = "GRM" Then
                    Dim graph() As PointF
                    graph = plotGRM()
                    e.Graphics.DrawCurve(Pens.Blue, graph)
                End If
                If Form1.model(currentItem).ToUpper = "PCM" Then
                    Dim graph() As PointF
                    graph = plotPCM()
                    e.Graphics.DrawCurve(Pens.Blue, graph)
                End If
                If Form1.model(currentItem).ToUpper = "NRM" Then
                    Dim graph() As PointF
                    graph = PlotNRM()
                    e.Graphics.DrawCurve(Pens.Blue, graph)
                End If

                ' This is the same per-interval drawing as in the 3PLM branch, but indexed by the
                ' chosen category, so each category of a polytomous item shows its own points.
                Dim curveA, curveB, curveC, CurveXPos As Single
                For i As Integer = Form1.lowInterval - 1 To Form1.highInterval - 1
                    If Form1.cb(1, currentItem, currentCate, 1, i) = 0 And Form1.cb(1, currentItem, currentCate, 2, i) = 0 And Form1.cb(1, currentItem, currentCate, 3, i) = 0 Then Continue For
                    curveA = prob2Curve(Form1.cb(1, currentItem, currentCate, 1, i))
                    curveB = prob2Curve(Form1.cb(1, currentItem, currentCate, 2, i))
                    curveC = prob2Curve(Form1.cb(1, currentItem, currentCate, 3, i))
                    CurveXPos = theta2Curve(Form1.cb(0, currentItem, currentCate, 0, i))
                    e.Graphics.DrawLine(Pens.Black, CurveXPos, curveB, CurveXPos, curveC)
                    e.Graphics.DrawEllipse(Pens.Red, CurveXPos - 3, curveA - 3, 6, 6)
                Next

            End If

        End If

        If RadioButton2.Checked = True Then

            'Standardized Residual Plot 
            e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
            ' The residual axis labels run from 5 at the top (i = -5 at layout 0) to -5 on the
            ' baseline (i = 5 at 400). The label text is 0 - i, and negative labels start 3 pixels
            ' further left to leave room for the minus sign.
            For i = -5 To 5
                e.Graphics.DrawLine(Pens.Black, 35, resizeH((i + 5) * 40), 40, resizeH((i + 5) * 40))
                Dim standR As String = Format(0 - i, "0")
                If CDbl(standR) < 0 Then
                    e.Graphics.DrawString(standR, Font, Brushes.Black, 12, resizeH((i + 5) * 40) - 7)
                Else
                    e.Graphics.DrawString(standR, Font, Brushes.Black, 15, resizeH((i + 5) * 40) - 7)
                End If
            Next

            e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

            ' Reference lines are drawn at residual 0 (black), ±1 (blue dashed), ±2 (blue), ±3
            ' (red dashed) and ±4 (red), so a point's distance from zero can be read off at a
            ' glance.
            e.Graphics.DrawLine(Pens.Black, curveLeft, sr2Curve(0), resizeW(600), sr2Curve(0))

            e.Graphics.DrawLine(linePens(4), curveLeft, sr2Curve(1), resizeW(600), sr2Curve(1))
            e.Graphics.DrawLine(linePens(4), curveLeft, sr2Curve(-1), resizeW(600), sr2Curve(-1))
            e.Graphics.DrawLine(Pens.Blue, curveLeft, sr2Curve(2), resizeW(600), sr2Curve(2))
            e.Graphics.DrawLine(Pens.Blue, curveLeft, sr2Curve(-2), resizeW(600), sr2Curve(-2))
            e.Graphics.DrawLine(linePens(2), curveLeft, sr2Curve(3), resizeW(600), sr2Curve(3))
            e.Graphics.DrawLine(linePens(2), curveLeft, sr2Curve(-3), resizeW(600), sr2Curve(-3))
            e.Graphics.DrawLine(Pens.Red, curveLeft, sr2Curve(4), resizeW(600), sr2Curve(4))
            e.Graphics.DrawLine(Pens.Red, curveLeft, sr2Curve(-4), resizeW(600), sr2Curve(-4))

            For i As Single = -4 To 4 Step 0.5
                If Int(i) = i Then
                    e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                Else
                    e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                End If
                If Int(i) = i Then
                    Dim theta As String = Format(i, "0.0")
                    e.Graphics.DrawString(theta, Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                End If
            Next

            e.Graphics.DrawString("Latent Trait (Theta)", Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

            Dim curveY, CurveXPos As Single
            For i As Integer = Form1.lowInterval - 1 To Form1.highInterval - 1
                ' The empty-interval test must look in the same category slot the model uses. For
                ' 3PLM that is slot 0 in cb; for other models it is currentCate.
                If Form1.model(currentItem).ToUpper <> "3PLM" And Form1.cb(1, currentItem, currentCate, 1, i) = 0 And Form1.cb(1, currentItem, currentCate, 2, i) = 0 And Form1.cb(1, currentItem, currentCate, 3, i) = 0 Then Continue For
                If Form1.model(currentItem).ToUpper = "3PLM" And Form1.cb(1, currentItem, 0, 1, i) = 0 And Form1.cb(1, currentItem, 0, 2, i) = 0 And Form1.cb(1, currentItem, 0, 3, i) = 0 Then Continue For

                ' For 3PLM the residual array is read one category slot lower than currentCate;
                ' for example, currentCate 1 reads sr slot 0, the slot the skip test above checks
                ' in cb. Other models use currentCate directly.
                If Form1.model(currentItem).ToUpper = "3PLM" Then
                    curveY = sr2Curve(Form1.sr(1, currentItem, currentCate - 1, i))
                    CurveXPos = theta2Curve(Form1.sr(0, currentItem, currentCate - 1, i))
                Else
                    curveY = sr2Curve(Form1.sr(1, currentItem, currentCate, i))
                    CurveXPos = theta2Curve(Form1.sr(0, currentItem, currentCate, i))
                End If

                e.Graphics.DrawEllipse(Pens.Red, CurveXPos - 3, curveY - 3, 6, 6)
            Next

        End If

        ' distType selects the item group in dist. If the combo text matches none of the three
        ' strings, distType keeps its Integer default of 0, and that slot is what gets read.
        If ComboBox1.Text.ToLower = "all items" Then distType = 1
        If ComboBox1.Text.ToLower = "dich.only" Then distType = 2
        If ComboBox1.Text.ToLower = "poly.only" Then distType = 3

        '*********************************CDF, PDF, Item Fit, Score Distribution x-axis**************************
        '*********************************CDF, PDF, Item Fit, Score Distribution x-axis**************************
        If RadioButton3.Checked = True Then
            'CDF standardized residual graph
            If ComboBox3.Text.ToUpper = "CDF" Then

                ' The CDF uses the same 0.0 to 1.0 probability axis as the response plot, with the
                ' same 11 ticks.
                e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
                For i = 0 To 10
                    e.Graphics.DrawLine(Pens.Black, 35, resizeH(i * 40), 40, resizeH(i * 40))
                    Dim prob As String = Format(1.1 - (i + 1) * 0.1, "0.0")
                    e.Graphics.DrawString(prob, Font, Brushes.Black, 15, resizeH(i * 40) - 7)
                Next

                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))


                'Latent Trait
                For i As Single = -4 To 4 Step 0.5
                    If Int(i) = i Then
                        e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                    Else
                        e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                    End If
                    If Int(i) = i Then
                        Dim theta As String = Format(i, "0.0")
                        e.Graphics.DrawString(theta, Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                    End If
                Next
                e.Graphics.DrawString("Standardized Residual", Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                    ' The CDF curve has 79 points taken from 1-based slots 1 to 79 of distXaxisCDF
                    ' and dist. In dist, the first index selects observed (1) or simulated (2),
                    ' and the second index 2 selects the cumulative values.
                    Dim point(0 To 78) As PointF
                    For i As Integer = 0 To 78
                        point(i) = New PointF(theta2Curve(Form1.distXaxisCDF(i + 1)), prob2Curve(Form1.dist(1, 2, distType, i + 1)))
                    Next
                    e.Graphics.DrawCurve(Pens.Blue, point)

                End If
                If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text.ToLower = "both" Then
                    Dim point(0 To 78) As PointF
                    For i As Integer = 0 To 78
                        point(i) = New PointF(theta2Curve(Form1.distXaxisCDF(i + 1)), prob2Curve(Form1.dist(2, 2, distType, i + 1)))
                    Next
                    e.Graphics.DrawCurve(linePens(2), point)
                End If

                ' The legend is a white 50 by 40 box, 60 pixels in from the right edge. The blue
                ' line at +5 and the red dashed line at +25 each have their caption just below, at
                ' +7 and +27, in a 9-pixel font that is disposed right after use.
                If ComboBox4.Text.ToLower = "both" Then
                    Dim X, Y As Integer
                    Y = 30
                    X = PictureBox1.Width - 60
                    e.Graphics.FillRectangle(Brushes.White, X, Y, 50, 40)
                    e.Graphics.DrawRectangle(Pens.Gray, X, Y, 50, 40)
                    e.Graphics.DrawLine(Pens.Blue, X + 5, Y + 5, X + 45, Y + 5)
                    e.Graphics.DrawLine(linePens(2), X + 5, Y + 25, X + 45, Y + 25)

                    Dim tempFont As Font
                    tempFont = New Font(fontFamily, 9, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim text As String

                    text = "Observed"
                    e.Graphics.DrawString(text, tempFont, Brushes.Blue, X + 3, Y + 7)
                    text = "Simulated"
                    e.Graphics.DrawString(text, tempFont, Brushes.Red, X + 3, Y + 27)
                    tempFont.Dispose()
                End If

                ' The baseline is drawn again after the curves so that it stays visible on top of
                ' anything drawn over it.
                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))
            End If

            'PDF Standardized Residual Graph
            If ComboBox3.Text.ToUpper = "PDF" Then

                e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
                ' Density ticks go up every 0.1 from 0 to maxYPDF, and free2Curve places each one
                ' relative to that maximum. With maxYPDF 0.33 this gives ticks at 0.0, 0.1, 0.2
                ' and 0.3.
                For i As Single = 0 To maxYPDF Step 0.1
                    e.Graphics.DrawLine(Pens.Black, 35, free2Curve(maxYPDF, i), 40, free2Curve(maxYPDF, i))
                    Dim freq As String = Format(i, "0.00")
                    e.Graphics.DrawString(freq, Font, Brushes.Black, 11, free2Curve(maxYPDF, i) - 7)
                Next

                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

                'Latent Trait
                For i As Single = -4 To 4 Step 0.5
                    If Int(i) = i Then
                        e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 10)
                    Else
                        e.Graphics.DrawLine(Pens.Black, theta2Curve(i), resizeH(400), theta2Curve(i), resizeH(400) + 5)
                    End If
                    If Int(i) = i Then
                        Dim theta As String = Format(i, "0.0")
                        e.Graphics.DrawString(theta, Font, Brushes.Black, theta2Curve(i) - 10, resizeH(400) + 10)
                    End If
                Next
                e.Graphics.DrawString("Standardized Residual", Font, Brushes.Black, PictureBox1.Width / 2 - 35, resizeH(400) + 23)

                ' The eight residual bins come from 1-based dist slots 1 to 8. The second index 1
                ' selects the densities, and the first index selects observed (pdfBar) or
                ' simulated (pdfBar2).
                Dim pdfBar(0 To 7), pdfBar2(0 To 7) As RectangleF
                For i As Integer = 0 To 7
                    ' Bar height is the pixel distance from the zero line down to the bar's top,
                    ' and the width is one theta unit on screen. The left edge is moved half a
                    ' unit left, so each bar is centred on its distXaxisPDF value.
                    Dim aHeight As Integer = free2Curve(maxYPDF, 0) - free2Curve(maxYPDF, Form1.dist(1, 1, distType, i + 1))
                    Dim aWidth As Integer = theta2Curve(1) - theta2Curve(0)
                    Dim rect As New Rectangle(theta2Curve(Form1.distXaxisPDF(i + 1) - 0.5), free2Curve(maxYPDF, Form1.dist(1, 1, distType, i + 1)), aWidth, aHeight)
                    pdfBar(i) = rect

                    aHeight = free2Curve(maxYPDF, 0) - free2Curve(maxYPDF, Form1.dist(2, 1, distType, i + 1))
                    aWidth = theta2Curve(1) - theta2Curve(0)
                    Dim rect2 As New Rectangle(theta2Curve(Form1.distXaxisPDF(i + 1) - 0.5), free2Curve(maxYPDF, Form1.dist(2, 1, distType, i + 1)), aWidth, aHeight)
                    pdfBar2(i) = rect2
                Next

                ' Observed bars are filled light blue and simulated bars are only outlined in red,
                ' so both sets stay visible when they overlap.
                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text = "Both" Then e.Graphics.FillRectangles(Brushes.LightBlue, pdfBar)
                If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text = "Both" Then e.Graphics.DrawRectangles(Pens.Red, pdfBar2)

                ' The baseline is redrawn after the bars because the filled rectangles would
                ' otherwise cover it.
                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

                If ComboBox4.Text.ToLower = "both" Then
                    Dim X, Y As Integer
                    Y = 30
                    X = PictureBox1.Width - 60
                    e.Graphics.FillRectangle(Brushes.White, X, Y, 50, 40)
                    e.Graphics.DrawRectangle(Pens.Gray, X, Y, 50, 40)
                    e.Graphics.DrawLine(Pens.Blue, X + 5, Y + 5, X + 45, Y + 5)
                    e.Graphics.DrawLine(linePens(2), X + 5, Y + 25, X + 45, Y + 25)

                    Dim tempFont As Font
                    tempFont = New Font(fontFamily, 9, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim text As String

                    text = "Observed"
                    e.Graphics.DrawString(text, tempFont, Brushes.Blue, X + 3, Y + 7)
                    text = "Simulated"
                    e.Graphics.DrawString(text, tempFont, Brushes.Red, X + 3, Y + 27)
                    tempFont.Dispose()
                End If


            End If
        End If

        'The Test Score plot
        If RadioButton5.Checked = True Then
            '1. CDF
            If ComboBox3.Text.ToUpper = "CDF" Then
                e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
                For i = 0 To 10
                    e.Graphics.DrawLine(Pens.Black, 35, resizeH(i * 40), 40, resizeH(i * 40))
                    Dim prob As String = Format(1.1 - (i + 1) * 0.1, "0.0")
                    e.Graphics.DrawString(prob, Font, Brushes.Black, 15, resizeH(i * 40) - 7)
                Next

                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

                ' Every score from 1 to maxScore is labelled. Even scores get a 10-pixel tick with
                ' the label at +10; odd scores get a 5-pixel tick with the label at +5, which
                ' staggers neighbouring labels. Two-digit labels move 7 pixels left instead of 5
                ' to stay centred.
                For i = 1 To Form1.maxScore
                    If Int(i / 2) = i / 2 Then
                        e.Graphics.DrawLine(Pens.Black, score2Curve(i), resizeH(400), score2Curve(i), resizeH(400) + 10)
                    Else
                        e.Graphics.DrawLine(Pens.Black, score2Curve(i), resizeH(400), score2Curve(i), resizeH(400) + 5)
                    End If
                    Dim adjustX As Integer
                    If i >= 10 Then
                        adjustX = 7
                    Else
                        adjustX = 5
                    End If
                    If Int(i / 2) = i / 2 Then
                        Dim score As String = Format(i, "0")
                        e.Graphics.DrawString(score, Font, Brushes.Black, score2Curve(i) - adjustX, resizeH(400) + 10)
                    Else
                        Dim score As String = Format(i, "0")
                        e.Graphics.DrawString(score, Font, Brushes.Black, score2Curve(i) - adjustX, resizeH(400) + 5)
                    End If
                Next

                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

                e.Graphics.DrawString("Test Score", Font, Brushes.Black, PictureBox1.Width / 2 - 15, resizeH(400) + 23)

                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                    ' One point per score from 0 to maxScore, so the array has maxScore + 1
                    ' entries. In abDist, the first index selects observed (1) or expected (2),
                    ' and the second index 2 selects the cumulative values.
                    Dim point(0 To Form1.maxScore) As PointF
                    For i As Integer = 0 To Form1.maxScore
                        point(i) = New PointF(score2Curve(Form1.distXaxis(i)), prob2Curve(Form1.abDist(1, 2, i)))
                    Next
                    e.Graphics.DrawCurve(Pens.Blue, point)

                End If
                If ComboBox4.Text.ToLower = "expected" Or ComboBox4.Text.ToLower = "both" Then
                    Dim point(0 To Form1.maxScore) As PointF
                    For i As Integer = 0 To Form1.maxScore
                        point(i) = New PointF(score2Curve(Form1.distXaxis(i)), prob2Curve(Form1.abDist(2, 2, i)))
                    Next
                    e.Graphics.DrawCurve(linePens(2), point)
                End If


                If ComboBox4.Text.ToLower = "both" Then
                    Dim X, Y As Integer
                    Y = 30
                    X = PictureBox1.Width - 60
                    e.Graphics.FillRectangle(Brushes.White, X, Y, 50, 40)
                    e.Graphics.DrawRectangle(Pens.Gray, X, Y, 50, 40)
                    e.Graphics.DrawLine(Pens.Blue, X + 5, Y + 5, X + 45, Y + 5)
                    e.Graphics.DrawLine(linePens(2), X + 5, Y + 25, X + 45, Y + 25)

                    Dim tempFont As Font
                    tempFont = New Font(fontFamily, 9, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim text As String

                    text = "Observed"
                    e.Graphics.DrawString(text, tempFont, Brushes.Blue, X + 3, Y + 7)
                    text = "Expected"
                    e.Graphics.DrawString(text, tempFont, Brushes.Red, X + 3, Y + 27)
                    tempFont.Dispose()
                End If

            End If
            '2.pdf
            If ComboBox3.Text.ToUpper = "PDF" Then
                e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
                ' The density axis gets a tick every 0.01 up to maxAb, which is a finer step than
                ' the residual PDF uses, so that small score densities can be read.
                For i As Single = 0 To Form1.maxAb Step 0.01
                    e.Graphics.DrawLine(Pens.Black, 35, free2Curve(Form1.maxAb, i), 40, free2Curve(Form1.maxAb, i))
                    Dim freq As String = Format(i, "0.00")
                    e.Graphics.DrawString(freq, Font, Brushes.Black, 11, free2Curve(Form1.maxAb, i) - 7)
                Next
                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

                For i = 1 To Form1.maxScore
                    If Int(i / 2) = i / 2 Then
                        e.Graphics.DrawLine(Pens.Black, score2Curve(i), resizeH(400), score2Curve(i), resizeH(400) + 10)
                    Else
                        e.Graphics.DrawLine(Pens.Black, score2Curve(i), resizeH(400), score2Curve(i), resizeH(400) + 5)
                    End If
                    Dim adjustX As Integer
                    If i >= 10 Then
                        adjustX = 7
                    Else
                        adjustX = 5
                    End If
                    If Int(i / 2) = i / 2 Then
                        Dim score As String = Format(i, "0")
                        e.Graphics.DrawString(score, Font, Brushes.Black, score2Curve(i) - adjustX, resizeH(400) + 10)
                    Else
                        Dim score As String = Format(i, "0")
                        e.Graphics.DrawString(score, Font, Brushes.Black, score2Curve(i) - adjustX, resizeH(400) + 5)
                    End If
                Next
                e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))
                e.Graphics.DrawString("Test Score", Font, Brushes.Black, PictureBox1.Width / 2 - 15, resizeH(400) + 23)

                If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                    Dim point(0 To Form1.maxScore) As PointF
                    For i As Integer = 0 To Form1.maxScore
                        ' The densities use abDist second index 1 and are joined with straight
                        ' segments, not a smoothed curve, so each score's value is shown exactly.
                        point(i) = New PointF(score2Curve(Form1.distXaxis(i)), free2Curve(Form1.maxAb, Form1.abDist(1, 1, i)))
                    Next
                    e.Graphics.DrawLines(Pens.Blue, point)

                End If
                If ComboBox4.Text.ToLower = "expected" Or ComboBox4.Text.ToLower = "both" Then
                    Dim point(0 To Form1.maxScore) As PointF
                    For i As Integer = 0 To Form1.maxScore
                        point(i) = New PointF(score2Curve(Form1.distXaxis(i)), free2Curve(Form1.maxAb, Form1.abDist(2, 1, i)))
                    Next
                    e.Graphics.DrawLines(linePens(2), point)
                End If

                If ComboBox4.Text.ToLower = "both" Then
                    Dim X, Y As Integer
                    Y = 30
                    X = PictureBox1.Width - 60
                    e.Graphics.FillRectangle(Brushes.White, X, Y, 50, 40)
                    e.Graphics.DrawRectangle(Pens.Gray, X, Y, 50, 40)
                    e.Graphics.DrawLine(Pens.Blue, X + 5, Y + 5, X + 45, Y + 5)
                    e.Graphics.DrawLine(linePens(2), X + 5, Y + 25, X + 45, Y + 25)

                    Dim tempFont As Font
                    tempFont = New Font(fontFamily, 9, FontStyle.Regular, GraphicsUnit.Pixel)
                    Dim text As String

                    text = "Observed"
                    e.Graphics.DrawString(text, tempFont, Brushes.Blue, X + 3, Y + 7)
                    text = "Expected"
                    e.Graphics.DrawString(text, tempFont, Brushes.Red, X + 3, Y + 27)
                    tempFont.Dispose()
                End If

                ' The y-axis is redrawn last so that the density lines and legend do not hide it.
                e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
            End If
        End If


        '*********************************Test Score x-axis, Item Fit x-axis**************************
        '*********************************Test Score x-axis, Item Fit x-axis**************************
        If RadioButton4.Checked = True And ComboBox2.Text.ToLower = "item" Then

            'Item fit
            e.Graphics.DrawString("Chi^2", Font, Brushes.Black, 10, curveTop - 19)
            e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
            ' The tick step comes from OptInterval for the headroom-adjusted maximum, and labels
            ' are rounded to whole chi-square values.
            For i As Single = 0 To maxYitemFit Step OptInterval(maxYitemFit)
                e.Graphics.DrawLine(Pens.Black, 35, free2Curve(maxYitemFit, i), 40, free2Curve(maxYitemFit, i))
                Dim chiValue As String = Format(i, "0")
                e.Graphics.DrawString(chiValue, Font, Brushes.Black, 11, free2Curve(maxYitemFit, i) - 7)
            Next

            ' Item numbers 1 to numItems are placed with item2Curve, using the same staggered
            ' even/odd ticks and the same 5- or 7-pixel centring as the score axis.
            For i = 1 To Form1.numItems
                If Int(i / 2) = i / 2 Then
                    e.Graphics.DrawLine(Pens.Black, item2Curve(i), resizeH(400), item2Curve(i), resizeH(400) + 10)
                Else
                    e.Graphics.DrawLine(Pens.Black, item2Curve(i), resizeH(400), item2Curve(i), resizeH(400) + 5)
                End If
                Dim adjustX As Integer
                If i >= 10 Then
                    adjustX = 7
                Else
                    adjustX = 5
                End If
                If Int(i / 2) = i / 2 Then
                    Dim item As String = Format(i, "0")
                    e.Graphics.DrawString(item, Font, Brushes.Black, item2Curve(i) - adjustX, resizeH(400) + 10)
                Else
                    Dim item As String = Format(i, "0")
                    e.Graphics.DrawString(item, Font, Brushes.Black, item2Curve(i) - adjustX, resizeH(400) + 5)
                End If
            Next
            e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))

            e.Graphics.DrawString("Item Number", Font, Brushes.Black, PictureBox1.Width / 2 - 15, resizeH(400) + 23)

            If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                ' One point per item, stored 0-based while itemFit is read 1-based. Each point is
                ' also labelled with its item number in the series colour, so items can be
                ' identified on the line.
                Dim point(0 To Form1.numItems - 1) As PointF
                For i As Integer = 0 To Form1.numItems - 1
                    Dim curvePoint As New PointF(item2Curve(i + 1), free2Curve(maxYitemFit, Form1.itemFit(1, i + 1)))
                    point(i) = curvePoint
                    e.Graphics.DrawString(i + 1, Font, Brushes.Blue, curvePoint)
                Next
                e.Graphics.DrawLines(Pens.Blue, point)
            End If
            If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text.ToLower = "both" Then
                Dim point(0 To Form1.numItems - 1) As PointF
                For i As Integer = 0 To Form1.numItems - 1
                    Dim curvePoint As New PointF(item2Curve(i + 1), free2Curve(maxYitemFit, Form1.itemFit(2, i + 1)))
                    point(i) = curvePoint
                    e.Graphics.DrawString(i + 1, Font, Brushes.Red, curvePoint)
                Next
                e.Graphics.DrawLines(linePens(2), point)

            End If

            If ComboBox4.Text.ToLower = "both" Then
                Dim X, Y As Integer
                Y = 30
                X = PictureBox1.Width - 60
                e.Graphics.FillRectangle(Brushes.White, X, Y, 50, 40)
                e.Graphics.DrawRectangle(Pens.Gray, X, Y, 50, 40)
                e.Graphics.DrawLine(Pens.Blue, X + 5, Y + 5, X + 45, Y + 5)
                e.Graphics.DrawLine(linePens(2), X + 5, Y + 25, X + 45, Y + 25)

                Dim tempFont As Font
                tempFont = New Font(fontFamily, 9, FontStyle.Regular, GraphicsUnit.Pixel)
                Dim text As String

                text = "Observed"
                e.Graphics.DrawString(text, tempFont, Brushes.Blue, X + 3, Y + 7)
                text = "Simulated"
                e.Graphics.DrawString(text, tempFont, Brushes.Red, X + 3, Y + 27)
                tempFont.Dispose()
            End If

            ' The y-axis is drawn again after the series and legend so that it stays on top.
            e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
        End If

        'Score Fit
        If RadioButton4.Checked = True And ComboBox2.Text.ToLower = "score" Then

            e.Graphics.DrawString("Chi^2", Font, Brushes.Black, 10, curveTop - 19)
            e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))
            ' Score fit uses its own headroom-adjusted maximum and OptInterval step, separate from
            ' item fit.
            For i As Single = 0 To maxYscoreFit Step OptInterval(maxYscoreFit)
                e.Graphics.DrawLine(Pens.Black, 35, free2Curve(maxYscoreFit, i), 40, free2Curve(maxYscoreFit, i))
                Dim chiValue As String = Format(i, "0")
                e.Graphics.DrawString(chiValue, Font, Brushes.Black, 11, free2Curve(maxYscoreFit, i) - 7)
            Next

            ' Each score interval from 1 to numIntervals gets a long tick and a label, with the
            ' same digit-width shift as the other count axes.
            For i = 1 To Form1.numIntervals
                If Int(i) = i Then
                    e.Graphics.DrawLine(Pens.Black, interval2Curve(i), resizeH(400), interval2Curve(i), resizeH(400) + 10)
                Else
                    e.Graphics.DrawLine(Pens.Black, interval2Curve(i), resizeH(400), interval2Curve(i), resizeH(400) + 5)
                End If
                Dim adjustX As Integer
                If i >= 10 Then
                    adjustX = 7
                Else
                    adjustX = 5
                End If
                If Int(i) = i Then
                    Dim intervalNumber As String = Format(i, "0")
                    e.Graphics.DrawString(intervalNumber, Font, Brushes.Black, interval2Curve(i) - adjustX, resizeH(400) + 10)
                Else
                    Dim intervalNumber As String = Format(i, "0")
                    e.Graphics.DrawString(intervalNumber, Font, Brushes.Black, interval2Curve(i) - adjustX, resizeH(400) + 5)
                End If
            Next

            e.Graphics.DrawLine(Pens.Black, curveLeft, resizeH(400), resizeW(600), resizeH(400))
            e.Graphics.DrawString("Score Interval", Font, Brushes.Black, PictureBox1.Width / 2 - 25, resizeH(400) + 23)

            If ComboBox4.Text.ToLower = "observed" Or ComboBox4.Text.ToLower = "both" Then
                ' The score-fit series holds one point per interval: scoreFit row 1 is drawn as
                ' the observed series and row 2 as the simulated one. Both are read 1-based and
                ' stored 0-based.
                Dim point(0 To Form1.numIntervals - 1) As PointF
                For i As Integer = 0 To Form1.numIntervals - 1
                    point(i) = New PointF(interval2Curve(i + 1), free2Curve(maxYscoreFit, Form1.scoreFit(1, i + 1)))
                Next
                e.Graphics.DrawLines(Pens.Blue, point)
            End If
            If ComboBox4.Text.ToLower = "simulated" Or ComboBox4.Text.ToLower = "both" Then
                Dim point(0 To Form1.numIntervals - 1) As PointF
                For i As Integer = 0 To Form1.numIntervals - 1
                    point(i) = New PointF(interval2Curve(i + 1), free2Curve(maxYscoreFit, Form1.scoreFit(2, i + 1)))
                Next
                e.Graphics.DrawLines(linePens(2), point)
            End If

            If ComboBox4.Text.ToLower = "both" Then
                Dim X, Y As Integer
                Y = 30
                X = PictureBox1.Width - 60
                e.Graphics.FillRectangle(Brushes.White, X, Y, 50, 40)
                e.Graphics.DrawRectangle(Pens.Gray, X, Y, 50, 40)
                e.Graphics.DrawLine(Pens.Blue, X + 5, Y + 5, X + 45, Y + 5)
                e.Graphics.DrawLine(linePens(2), X + 5, Y + 25, X + 45, Y + 25)

                Dim tempFont As Font
                tempFont = New Font(fontFamily, 9, FontStyle.Regular, GraphicsUnit.Pixel)
                Dim text As String

                text = "Observed"
                e.Graphics.DrawString(text, tempFont, Brushes.Blue, X + 3, Y + 7)
                text = "Simulated"
                e.Graphics.DrawString(text, tempFont, Brushes.Red, X + 3, Y + 27)
                tempFont.Dispose()
            End If

            e.Graphics.DrawLine(Pens.Black, 40, curveTop, 40, resizeH(400))

        End If

        'if display map
        If CheckBox1.Checked = True Then
            ' The title fonts are sized in pixels, 12 for the info line and 18 for the chart
            ' title. They are created here and disposed together with their family at the end of
            ' this block.
            Dim fontFamily2 As New FontFamily("Arial")
            Dim drawFont As Font
            drawFont = New Font(fontFamily2, 12, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim drawFont2 As Font
            drawFont2 = New Font(fontFamily2, 18, FontStyle.Regular, GraphicsUnit.Pixel)
            If RadioButton1.Checked = True Then

                ' Each title starts at resizeW(280) minus an offset that grows with the title's
                ' length (30, 65, 95), so the titles sit roughly centred over the plot.
                e.Graphics.DrawString("Raw Residuals", drawFont2, Brushes.Black, resizeW(280) - 30, 1)
                Dim text As String
                ' When GRM or PCM categories are aggregated, the info line reads "(Overall)"
                ' instead of a category number.
                If (Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM") And CheckBox2.Checked = True Then
                    text = "Item " & CStr(currentItem) & "(Overall)" & " / " & "Sample Size: " & CStr(Form1.numExaminees(currentItem))
                Else
                    text = "Item " & CStr(currentItem) & "(" & CStr(currentCate) & ")" & " / " & "Sample Size: " & CStr(Form1.numExaminees(currentItem))
                End If

                ' GRM and PCM show one slope and cate - 1 thresholds from d. For example, cate = 4
                ' prints b=d1,d2,d3. NRM shows cate slopes and cate intercepts. Any other model
                ' shows a, b and c.
                If Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM" Then
                    text += " / " & "a=" & Format(Form1.a(currentItem), "0.00")
                    text += " / " & "b=" & Format(Form1.d(currentItem, 1), "0.00")
                    For i As Integer = 2 To Form1.cate(currentItem) - 1
                        text += "," & Format(Form1.d(currentItem, i), "0.00")
                    Next
                Else
                    If Form1.model(currentItem).ToUpper = "NRM" Then
                        text += " / " & "a=" & Format(Form1.NRM_a(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            text += "," & Format(Form1.NRM_a(currentItem, i), "0.00")
                        Next
                        text += " / " & "c=" & Format(Form1.d(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            text += "," & Format(Form1.d(currentItem, i), "0.00")
                        Next
                    Else
                        text += " / " & "a=" & Format(Form1.a(currentItem), "0.00")
                        text += " / " & "b=" & Format(Form1.b(currentItem), "0.00")
                        text += " / " & "c=" & Format(Form1.c(currentItem), "0.00")
                    End If
                End If
                ' The x position of the info line comes from Center for the finished text, so it
                ' must be called after the whole string is built.
                e.Graphics.DrawString(text, drawFont, Brushes.Black, Center(text), 20)

            End If
            'standardized residual

            If RadioButton2.Checked = True Then

                e.Graphics.DrawString("Standardized Residuals", drawFont2, Brushes.Black, resizeW(280) - 65, 1)
                Dim text1 As String
                If (Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM") And CheckBox2.Checked = True Then
                    text1 = "Item " & CStr(currentItem) & "(Overall)" & " / " & "Sample Size: " & CStr(Form1.numExaminees(currentItem))
                Else
                    text1 = "Item " & CStr(currentItem) & "(" & CStr(currentCate) & ")" & " / " & "Sample Size: " & CStr(Form1.numExaminees(currentItem))
                End If

                If Form1.model(currentItem).ToUpper = "GRM" Or Form1.model(currentItem).ToUpper = "PCM" Then
                    text1 += " / " & "a=" & Format(Form1.a(currentItem), "0.00")
                    text1 += " / " & "b=" & Format(Form1.d(currentItem, 1), "0.00")
                    For i As Integer = 2 To Form1.cate(currentItem) - 1
                        text1 += "," & Format(Form1.d(currentItem, i), "0.00")
                    Next
                Else
                    If Form1.model(currentItem).ToUpper = "NRM" Then
                        text1 += " / " & "a=" & Format(Form1.NRM_a(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            text1 += "," & Format(Form1.NRM_a(currentItem, i), "0.00")
                        Next
                        text1 += " / " & "c=" & Format(Form1.d(currentItem, 1), "0.00")
                        For i As Integer = 2 To Form1.cate(currentItem)
                            text1 += "," & Format(Form1.d(currentItem, i), "0.00")
                        Next
                    Else
                        text1 += " / " & "a=" & Format(Form1.a(currentItem), "0.00")
                        text1 += " / " & "b=" & Format(Form1.b(currentItem), "0.00")
                        text1 += " / " & "c=" & Format(Form1.c(currentItem), "0.00")
                    End If
                End If
                e.Graphics.DrawString(text1, drawFont, Brushes.Black, Center(text1), 20)

            End If

            If RadioButton3.Checked = True Then

                ' The residual distribution title includes the combo text of the item group, so it
                ' says which items the distribution covers.
                If ComboBox3.Text.ToUpper = "CDF" Then
                    Dim text As String = "SR Cumulative Distribution (" & ComboBox1.Text & ")"
                    e.Graphics.DrawString(text, drawFont2, Brushes.Black, resizeW(280) - 95, 1)
                End If
                If ComboBox3.Text.ToUpper = "PDF" Then
                    Dim text As String = "SR Distribution (" & ComboBox1.Text & ")"
                    e.Graphics.DrawString(text, drawFont2, Brushes.Black, resizeW(280) - 65, 1)
                End If

            End If

            If RadioButton4.Checked = True And ComboBox2.Text.ToLower = "item" Then

                e.Graphics.DrawString("Item Fit", drawFont2, Brushes.Black, resizeW(280) - 30, 1)

            End If
            If RadioButton4.Checked = True And ComboBox2.Text.ToLower = "score" Then
                e.Graphics.DrawString("Score Fit", drawFont2, Brushes.Black, resizeW(280) - 30, 1)
            End If

            If RadioButton5.Checked = True Then
                e.Graphics.DrawString("Score Distribution", drawFont2, Brushes.Black, resizeW(280) - 60, 1)
            End If

            drawFont.Dispose()
            drawFont2.Dispose()
            fontFamily2.Dispose()
        End If

        'put words on Y-axis
        If RadioButton3.Checked = True Or RadioButton5.Checked = True Then

            Dim text As String = "Relative Frequency"
            Dim rectangle As New RectangleF(0, 0, 120, 12)
            ' The origin moves to the left edge just below mid-height and the drawing turns 270
            ' degrees, so the caption reads bottom-to-top. Its 120-pixel box spans from Height/2 +
            ' 50 up to Height/2 - 70, which places it roughly centred on the axis.
            e.Graphics.TranslateTransform(1, PictureBox1.Height / 2 + 50)
            ' The transform stays on e.Graphics after this point, so anything drawn later in this
            ' handler would be rotated as well.
            e.Graphics.RotateTransform(270)
            e.Graphics.DrawString(text, Font, Brushes.Black, rectangle)

        End If

        If RadioButton2.Checked = True Then

            Dim text As String = "Standardized Residual"
            Dim rectangle As New RectangleF(0, 0, 140, 12)
            ' The longer caption gets a 140-pixel box and a 60-pixel drop, so it spans Height/2 +
            ' 60 to Height/2 - 80.
            e.Graphics.TranslateTransform(1, PictureBox1.Height / 2 + 60)
            e.Graphics.RotateTransform(270)
            e.Graphics.DrawString(text, Font, Brushes.Black, rectangle)

        End If

        ' Only the four pens created here are disposed. The stock Pens and Brushes used throughout
        ' are shared objects and must not be disposed.
        For i As Integer = 1 To 4
            linePens(i).Dispose()
        Next

    End Sub

End Class
