Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_curves

    ''' <summary>
    ''' Starts a path at the first point and draws lines through the others.
    ''' </summary>
    Private Shared Sub Lines(ByVal pda As Integer, ByVal l As Double, ByVal t As Double, ByVal pts As Double())
        PXC_MoveTo(pda, l + pts(0), t - pts(1))
        For n = 2 To pts.Length - 2 Step 2
            PXC_LineTo(pda, l + pts(n), t - pts(n + 1))
        Next
    End Sub

    Public Shared Function Ex_Curves(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda As Integer
        Dim l, t As Double
        Dim zigzag As Double() = {0, 100, 40, 0, 80, 100, 120, 0, 160, 100}

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "POLYGONS & CURVES", PW, PH)
        PXC_SetLineWidth(pda, P2L(2))

        l = I2L(1) : t = PH - I2L(1.5)
        PXC_SetStrokeColor(pda, blue)
        Lines(pda, l, t, zigzag)
        PXC_StrokePath(pda, False)
        Title(pdf, pda, l + 80, t - I2L(1.7), "OPEN POLYLINE", P2L(13))

        ' The same points, closed back to the first one and filled.
        l = I2L(4.5)
        PXC_SetFillColor(pda, khaki)
        PXC_SetStrokeColor(pda, black)
        Lines(pda, l, t, zigzag)
        PXC_FillPath(pda, True, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, l + 80, t - I2L(1.7), "CLOSED POLYGON", P2L(13))

        ' Cubic Bezier curves: each runs to its end point, pulled towards two control points.
        l = I2L(1) : t = PH - I2L(5)
        PXC_SetStrokeColor(pda, red)
        PXC_MoveTo(pda, l, t - 100)
        PXC_CurveTo(pda, l + 60, t + 50, l + 120, t - 250, l + 200, t - 100)
        PXC_CurveTo(pda, l + 280, t + 50, l + 360, t - 250, l + 430, t - 100)
        PXC_StrokePath(pda, False)
        Title(pdf, pda, l + 215, t - I2L(3), "BEZIER CURVES", P2L(13))

        Return 0
    End Function
End Class
