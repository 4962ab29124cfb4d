Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

''' <summary>
''' Adds one Letter page and draws three open arcs in a row, then a filled ellipse and a filled pie
''' slice below them, each with a caption. A failed page add returns its negative status at once,
''' and otherwise the result is 0. Line width and colours set for one group stay on the page for the
''' next group until they are set again.
''' </summary>
Public Class ex_arcs

    Public Shared Function Ex_Arcs(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda, n As Integer
        Dim l, t, w As Double
        ' Start and sweep angles in degrees, counter-clockwise from three o'clock.
        Dim angles(,) As Double = {{0, 90}, {45, 180}, {90, 270}}

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "ARCS", PW, PH)

        PXC_SetLineWidth(pda, P2L(3))
        PXC_SetStrokeColor(pda, blue)
        w = I2L(1.5)
        t = PH - I2L(1.5)
        For n = 0 To 2
            ' The boxes are 108 pt wide with left edges 2.5 in apart, at 72, 252 and 432 pt, so
            ' the last box ends at 540 pt, 72 pt from the right edge.
            l = I2L(1) + n * I2L(2.5)
            PXC_Arc(pda, l, t, l + w, t - w, angles(n, 0), angles(n, 1))
            PXC_StrokePath(pda, False)
            Title(pdf, pda, l + w / 2, t - w - I2L(0.2), "START " & angles(n, 0) & ", SWEEP " & angles(n, 1), P2L(11))
        Next

        PXC_SetStrokeColor(pda, black)
        PXC_SetLineWidth(pda, P2L(1))
        l = I2L(1)
        t = PH - I2L(4.5)
        PXC_SetFillColor(pda, khaki)
        PXC_Ellipse(pda, l, t, l + I2L(3), t - I2L(2))
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, l + I2L(1.5), t - I2L(2.2), "FULL ELLIPSE", P2L(13))

        l = I2L(4.5)
        PXC_SetFillColor(pda, red)
        ' The box runs from 360 to 504 pt, a 144 pt square, so the slice is circular; a 300 degree
        ' sweep from 30 leaves a 60 degree gap.
        PXC_Pie(pda, l + I2L(0.5), t, l + I2L(2.5), t - I2L(2), 30, 300)
        PXC_FillPath(pda, True, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, l + I2L(1.5), t - I2L(2.2), "CLOSED PIE", P2L(13))

        Return 0
    End Function
End Class
