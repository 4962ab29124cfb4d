Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

''' <summary>
''' Fills a new page with fill examples: three colour squares, an ellipse that is both filled and
''' outlined, two copies of a self-crossing star that compare the winding and even-odd rules, and a
''' hatched ellipse. Star only builds a closed path and leaves the fill to its caller. Colour, hatch
''' and line width are set before each shape and stay for the shapes after it. A failed page add
''' returns its negative status, and otherwise the result is 0.
''' </summary>
Public Class ex_filling

    ''' <summary>
    ''' A five-pointed star drawn in one stroke, so its centre is crossed twice.
    ''' </summary>
    Private Shared Sub Star(ByVal pda As Integer, ByVal cx As Double, ByVal cy As Double, ByVal r As Double)
        Dim n As Integer, a As Double
        PXC_MoveTo(pda, cx, cy + r)
        For n = 1 To 4
            ' Each vertex lies 144 degrees past the last one, starting from the top: 234, 378, 522
            ' and 666 degrees. The lines therefore visit every second point of a pentagon and
            ' cross in the middle.
            a = Math.PI / 2 + n * 4 * Math.PI / 5
            PXC_LineTo(pda, cx + r * Math.Cos(a), cy + r * Math.Sin(a))
        Next
        PXC_ClosePath(pda)
    End Sub

    Public Shared Function Ex_Filling(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda, n As Integer
        Dim l, t, w As Double
        Dim clrs As Integer() = {red, green, blue}

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "FILLING & PATTERNS", PW, PH)

        w = I2L(1.5)
        t = PH - I2L(1.2)
        For n = 0 To 2
            ' The squares are 108 pt wide with left edges at 72, 216 and 360 pt; the caption's 270
            ' pt is the centre of the span from 72 to 468.
            l = I2L(1) + n * I2L(2)
            PXC_SetFillColor(pda, clrs(n))
            PXC_Rect(pda, l, t, l + w, t - w)
            PXC_FillPath(pda, False, False, PXC_FillRule.FillRule_Winding)
        Next
        Title(pdf, pda, I2L(3.75), t - w - I2L(0.1), "FILLED IN COLOR", P2L(13))

        ' Fill and outline in one call.
        l = I2L(7)
        PXC_SetFillColor(pda, khaki)
        PXC_SetLineWidth(pda, P2L(4))
        PXC_Ellipse(pda, l, t, l + w * 0.6, t - w)
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, l + w * 0.3, t - w - I2L(0.1), "STROKED", P2L(13))

        ' One self-crossing star under each rule: the even-odd rule leaves its centre empty.
        PXC_SetLineWidth(pda, P2L(1))
        PXC_SetFillColor(pda, blue)
        t = PH - I2L(5)
        Star(pda, I2L(2.25), t, I2L(1.2))
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, I2L(2.25), t - I2L(1.3), "WINDING RULE", P2L(13))
        Star(pda, I2L(6.25), t, I2L(1.2))
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_EvenOdd)
        Title(pdf, pda, I2L(6.25), t - I2L(1.3), "EVEN-ODD RULE", P2L(13))

        ' A hatch pattern of diagonal lines fills the shape.
        t = PH - I2L(7.3)
        PXC_SetFillHatch(pda, green, P2L(6))
        PXC_Ellipse(pda, I2L(2), t, PW - I2L(2), t - I2L(2))
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, PW / 2, t - I2L(2.1), "PATTERN FILL", P2L(13))

        Return 0
    End Function
End Class
