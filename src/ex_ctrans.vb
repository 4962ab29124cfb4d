Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

''' <summary>
''' Draws one shape four times on a new page, and each copy sits inside its own SaveState and
''' RestoreState pair. That way a translation, rotation or scale changes only that copy, and the
''' caption after it is placed in page coordinates. Shape draws relative to the current origin, so
''' the translation made just before it decides where the copy lands. A failed page add returns its
''' negative status, and otherwise the result is 0.
''' </summary>
Public Class ex_ctrans

    ''' <summary>
    ''' The shape the example transforms: a filled box with an arrow along its x axis, drawn at
    ''' the current origin.
    ''' </summary>
    Private Shared Sub Shape(ByVal pda As Integer, ByVal clr As Integer)
        PXC_SetFillColor(pda, clr)
        PXC_Rect(pda, 0, I2L(1), I2L(1.5), 0)
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        PXC_MoveTo(pda, 0, 0)
        PXC_LineTo(pda, I2L(2), 0)
        PXC_LineTo(pda, I2L(1.8), I2L(0.1))
        PXC_StrokePath(pda, False)
    End Sub

    Public Shared Function Ex_CTrans(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda As Integer

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "COORDINATE SYSTEM TRANSFORMATION", PW, PH)
        PXC_SetLineWidth(pda, P2L(2))

        PXC_SaveState(pda)
        PXC_CS_Translate(pda, I2L(1), PH - I2L(3))
        Shape(pda, khaki)
        PXC_RestoreState(pda)
        Title(pdf, pda, I2L(1.75), PH - I2L(3.1), "ORIGINAL", P2L(13))

        PXC_SaveState(pda)
        PXC_CS_Translate(pda, I2L(4.5), PH - I2L(2.5))
        Shape(pda, red)
        PXC_RestoreState(pda)
        Title(pdf, pda, I2L(5.25), PH - I2L(2.6), "TRANSLATED", P2L(13))

        PXC_SaveState(pda)
        PXC_CS_Translate(pda, I2L(2), PH - I2L(7))
        ' The rotation comes after the translation, so the shape turns 30 degrees about its own
        ' corner at (144, 288) pt rather than about the page's origin.
        PXC_CS_Rotate(pda, 30)
        Shape(pda, green)
        PXC_RestoreState(pda)
        Title(pdf, pda, I2L(2.5), PH - I2L(7.1), "ROTATED 30 DEGREES", P2L(13))

        PXC_SaveState(pda)
        PXC_CS_Translate(pda, I2L(4.5), PH - I2L(7))
        PXC_CS_Scale(pda, 1.5, 0.75)
        Shape(pda, blue)
        PXC_RestoreState(pda)
        Title(pdf, pda, I2L(5.6), PH - I2L(7.1), "SCALED 1.5 x 0.75", P2L(13))

        Return 0
    End Function
End Class
