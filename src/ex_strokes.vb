Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

''' <summary>
''' Shows stroke settings on a new page: four widths beside four dash patterns, three cap and join
''' pairs on a thick corner, and four nested rectangles in different stroke colours. Settings
''' persist on the page, so the first loop sets the width again before each dashed line and turns
''' the dash off after it. The join left by the last corner, value 2, is still in force for the
''' rectangles. A failed page add returns its negative status, and otherwise the result is 0.
''' </summary>
Public Class ex_strokes

    Public Shared Function Ex_Stroke(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda, n As Integer
        Dim l, t, y As Double
        Dim widths As Double() = {0.5, 2, 5, 10}
        Dim dashes(,) As Double = {{6, 3}, {12, 6}, {2, 4}, {18, 4}}
        Dim names As String() = {"BUTT / MITER", "ROUND / ROUND", "SQUARE / BEVEL"}
        Dim clrs As Integer() = {red, green, blue, khaki}

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "STROKES", PW, PH)

        ' Line widths on the left, dash patterns on the right.
        l = I2L(1) : t = PH - I2L(1.3)
        For n = 0 To 3
            y = t - n * I2L(0.4)
            PXC_SetLineWidth(pda, P2L(widths(n)))
            PXC_MoveTo(pda, l, y)
            PXC_LineTo(pda, l + I2L(2.5), y)
            PXC_StrokePath(pda, False)

            PXC_SetLineWidth(pda, P2L(2))
            PXC_SetDash(pda, dashes(n, 0), dashes(n, 1))
            PXC_MoveTo(pda, l + I2L(3.5), y)
            PXC_LineTo(pda, l + I2L(6), y)
            PXC_StrokePath(pda, False)
            PXC_SetDash(pda, 0, 0)
        Next
        Title(pdf, pda, l + I2L(1.25), t - I2L(1.5), "LINE WIDTHS", P2L(13))
        Title(pdf, pda, l + I2L(4.75), t - I2L(1.5), "DASH PATTERNS", P2L(13))

        ' Caps and joins of one value each, on a thick open corner.
        t = PH - I2L(4)
        PXC_SetLineWidth(pda, P2L(16))
        For n = 0 To 2
            l = I2L(1.2) + n * I2L(2.3)
            ' Cap and join take the same value n, which matches the order of the names array.
            PXC_SetLineCap(pda, n)
            PXC_SetLineJoin(pda, n)
            PXC_MoveTo(pda, l, t - I2L(1.3))
            PXC_LineTo(pda, l + I2L(0.7), t)
            PXC_LineTo(pda, l + I2L(1.4), t - I2L(1.3))
            PXC_StrokePath(pda, False)
            Title(pdf, pda, l + I2L(0.7), t - I2L(1.6), names(n), P2L(13))
        Next

        ' Stroke colours.
        PXC_SetLineCap(pda, 1)
        PXC_SetLineWidth(pda, P2L(8))
        t = PH - I2L(7)
        For n = 0 To 3
            PXC_SetStrokeColor(pda, clrs(n))
            ' Each rectangle is inset a further 21.6 pt on every side. The first spans 72 to 540
            ' pt across and t down to t-144; the fourth spans 136.8 to 475.2 across and t-64.8
            ' down to t-79.2.
            PXC_Rect(pda, I2L(1) + n * I2L(0.3), t - n * I2L(0.3), PW - I2L(1) - n * I2L(0.3), t - I2L(2) + n * I2L(0.3))
            PXC_StrokePath(pda, False)
        Next
        Title(pdf, pda, PW / 2, t - I2L(2.2), "STROKE COLORS", P2L(13))

        Return 0
    End Function
End Class
