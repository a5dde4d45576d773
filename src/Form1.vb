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

End Class
