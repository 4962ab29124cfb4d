Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_water

    Public Shared Function Ex_Water(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda, n As Integer
        Dim w As Double

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "WATERMARKS", PW, PH)

        ' The page's content: lines of text and a framed box.
        PXC_SetFont(pda, "Times New Roman", P2L(12), 0)
        For n = 0 To 24
            PXC_TextOut(pda, I2L(1), PH - I2L(1.2) - n * P2L(18), "Line " & (n + 1) & " of the page's content, drawn before the watermark is laid over it.")
        Next
        PXC_SetFillColor(pda, khaki)
        PXC_Rect(pda, I2L(1), I2L(3.3), PW - I2L(1), I2L(1))
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)

        ' The watermark: large light text, turned to run from the bottom left to the top right
        ' and centred on the page.
        PXC_SaveState(pda)
        PXC_SetFillColor(pda, lightgray)
        PXC_SetFont(pda, "Arial", P2L(96), 2)
        PXC_GetTextWidth(pda, "WATERMARK", w)
        PXC_CS_Translate(pda, PW / 2, PH / 2)
        PXC_CS_Rotate(pda, Math.Atan2(PH, PW) * 180 / Math.PI)
        PXC_TextOut(pda, -w / 2, P2L(48), "WATERMARK")
        PXC_RestoreState(pda)

        Return 0
    End Function
End Class
